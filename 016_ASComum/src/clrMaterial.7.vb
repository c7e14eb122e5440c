' Handles the user-interface events of a material registration form controller: tab changes,
' virtual grids, field entry and exit, combo loading and the blocking check. The grids never hold
' data themselves; their Fetch handlers read each cell on demand by row index from shared state:
' glbHistorico, glfProdutoLocal, glfControleEstoque and glfDocumentos. Location cells are
' validated against the Localizacao table before the row array is updated. Type combos are filled
' from TIPOMATERIALTCE joined with MATERIALTCE for the prefecture's country and state. Checking
' the block box runs the product's blocking validation and reports any pending items in a grid
' dialog.
Option Strict Off
Option Explicit On

Imports System
Imports System.Text
Imports Microsoft
Imports VBLibrary
Imports VisualBasic6_Support
Imports SULibrary
Imports SUControls
Imports MelroNex
Imports [AS].XLIB.Enumeracoes
Imports [AS].Comum.modXLIB
Imports [AS].GridPaginada

Partial Public Class clrMaterial
	Inherits SUControlador

	Public Sub SSTab_Click()

		Try

			DoEvents6()


			' Each tab index sends focus to one control on that tab. Cases are matched by value,
			' so their order in the Select does not matter.
			Select Case SSTab.Tab
				'Dados Gerais
				Case 0 'dado_geral


					' On tab 0 the abbreviated description field is focused only when it is both
					' enabled and visible; otherwise no field is chosen.
					If txtdaProduto.Enabled And txtdaProduto.Visible Then
						supVoltaCampoComSSTab(SSTab, txtdaProduto, 0)
					End If


					'Localização
				Case 1


					supVoltaCampoComSSTab(SSTab, trgLocalizacao, 1)

					'Documento
				Case 2 'sequencia

					supVoltaCampoComSSTab(SSTab, mskNrSequencia, 2)


					'Caracteristica
				Case 3


					supVoltaCampoComSSTab(SSTab, txtdsCaracteristica, 3)


				Case 6

					supVoltaCampoComSSTab(SSTab, mskFamiliaTCE, 6)

					'TCE
				Case 5


					supVoltaCampoComSSTab(SSTab, mskdtAlteracao, 5)

					'PRONIMAF
				Case 4


					' On tab 4 focus goes to the release checkbox while it is enabled; otherwise
					' it falls back to the material type field.
					If chkInLiberaAf.Enabled Then
						supVoltaCampoComSSTab(SSTab, chkInLiberaAf, 4)
					Else
						supVoltaCampoComSSTab(SSTab, mskCdTpMaterialAf, 4)
					End If


			End Select

		Catch ex As Exception

			supTrataErro(Err, Nothing)
		End Try
	End Sub


	'---------ABA HISTORICO---------


	Public Sub trgHistorico_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgHistorico.Fetch

        ' The history container keeps a single current position, so every fetch moves it to the
        ' requested row before reading fields.
        glbHistorico.Index = Row

        Select Case col
			Case 1
                Value = glbHistorico.FieldByName("dtAlteracao").AsString

            Case 2
                ' With Option Strict Off, the integer is converted to the String Value implicitly.
                Value = glbHistorico.FieldByName("nrSequencia").AsInteger

			Case 3
                Value = glbHistorico.FieldByName("cdUnidadeMedida").AsString

            Case 4

                Value = glbHistorico.FieldByName("dsMaterial").AsString
		End Select
    Return
	End Sub



	'Método para consultar a localização
	Public Sub trgLocalizacao_ButtonClick()

        trgLocalizacao_ButtonClickExt(0)

	End Sub

	'Método para consultar a localização
	Public Sub trgLocalizacao_ButtonClickExt(ByVal Col As Short)

		' The lookup reports the chosen item through glbItemSelect. An empty string means nothing
		' was picked. After the item is copied into the grid, TAB moves on and the variable is
		' reset so the next lookup starts clean.
		sugConsultaTabela(CStr(2), "")
		If glbItemSelect <> "" Then
			supTGItemSelect(trgLocalizacao)
			SendKeys("{TAB}", False)
			glbItemSelect = Null6
		End If

	End Sub

	Public Sub trgLocalizacao_ColumnChange()

		' Whenever the column changes, it is forced back to column 1, the code. The description in
		' column 2 is only filled by CellValidate.
		trgLocalizacao.ColumnIndex = 1

	End Sub

	'Retorna os Dados da Grade
	Public Sub trgLocalizacao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgLocalizacao.Fetch


		' Row is used directly as the index into glfProdutoLocal, so the array must have an entry
		' for every grid row.
		Select Case col
			Case 1
				Value = Trim(glfProdutoLocal(Row).cdLocalReduzido)
			Case 2
				Value = Trim(glfProdutoLocal(Row).dsLocalizacao)
		End Select

	End Sub

	Public Sub trgLocalizacao_RowInsert(ByVal Row As Integer)


        ' Row is not used; IncluiNovaLinha works on the shared state itself.
        IncluiNovaLinha()

    End Sub

    Public Sub trgLocalizacao_RowDelete(ByVal Row As Integer)

		ExcluiLinha()

    End Sub


	Public Sub trgLocalizacao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLocalizacao.CellValidate

		'--> Declaração de Variáveis de Trabalho
		Dim wIndice As Short
		Dim wrsTemp As DAORecordset
		Dim wFindLocal As Boolean

		Try

			' Returns before any check when supValidaCampo rejects the grid.
			If Not supValidaCampo(trgLocalizacao) Then Return

			Select Case col

				Case 1

					' Val is used as a Boolean: a non-zero code runs the checks. Zero or text
					' without a leading number (Val("abc") = 0) just keeps tab 1 selected.
					If Val(Value) Then

						'--> Verifica se o órgão já foi informado
						For wIndice = 1 To UBound6(glfProdutoLocal, 1)

							If glfProdutoLocal(wIndice).cdLocalReduzido = Value And wIndice <> Row Then
								supSMsgBox("Órgão já informado.", vbExclamation)
								SendKeys("{HOME}", False)
								Cancel = True
								Exit Sub
							End If

						Next wIndice


						glbSQL = "SELECT cdLocalizacao, cdLocalReduzido, dsLocalizacao, dtAno"
						' Only the number parsed by Val reaches the SQL text. For example, "12abc"
						' becomes "cdLocalReduzido = 12".
						glbSQL = glbSQL & " FROM Localizacao WHERE cdLocalReduzido = " & CLng(Val(Value))

						' If the recordset cannot be created, the handler exits without cancelling
						' the edit.
						If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.sngChefeSemBlqLeitura, glbPlataforma, wrsTemp) = 0 Then
							Exit Sub
						End If

						If wrsTemp.EOF Then
							wrsTemp.Close()
							supSMsgBox("Órgão não existente.", vbExclamation)
							SendKeys("{HOME}", False)
							Cancel = True
							Exit Sub
						Else

							wFindLocal = False
							' The same reduced code can exist for several years. The loop stops on
							' the row whose dtAno equals glbdtAnoCorrenteCM and leaves the
							' recordset positioned there, which is the row read further down.
							wrsTemp.MoveFirst()

							While Not wrsTemp.EOF
								If wrsTemp.Fields("dtAno").Value = glbdtAnoCorrenteCM Then
									wFindLocal = True
									Exit While
								End If
								wrsTemp.MoveNext()
							End While

							If Not wFindLocal Then
								wrsTemp.Close()
								supSMsgBox("Órgão não existente para o exercício (" & glbdtAnoCorrenteCM & ").", vbExclamation)
								SendKeys("{HOME}", False)
								Cancel = True
								Exit Sub
							End If

						End If

						' A result from funProcuraLocalizacao_CM that starts with "S" marks a
						' synthetic location, which is rejected for requisition.
						If Left(funProcuraLocalizacao_CM(CInt(Val(Value)), glbdtAnoCorrenteCM, "TODOS"), 1) = "S" Then
							supSMsgBox("Não é possível utilizar órgão requisitante sintético.", vbExclamation)
							SendKeys("{HOME}", False)
							Cancel = True
							Exit Sub
						End If

						'--> Preenche a grade com os dados do órgão selecionado
						glfProdutoLocal(Row).cdLocalReduzido = Str6(wrsTemp.Fields("cdLocalReduzido").Value)
						glfProdutoLocal(Row).dsLocalizacao = wrsTemp.Fields("dsLocalizacao").Value

						' Repaints the grid so the description just stored becomes visible.
						trgLocalizacao.Refresh(0)

						wrsTemp.Close()

					Else

						SSTab.Tab = 1

					End If

					' On every path that reaches here, the typed cell text becomes the row's code,
					' replacing the value set from the recordset above.
					glfProdutoLocal(Row).cdLocalReduzido = Value

			End Select

		Catch ex As Exception

			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

		End Try

	End Sub

	'--------------------Controle de Estoque-------------------------

	Public Sub trgMaterial_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMaterial.Fetch

        Try
            Select Case col

                Case 1

                    ' A code that evaluates to 0 means the general stock control row. For example,
                    ' "0" shows "0-Controle Geral", while "3" shows "3-" followed by the looked-up
                    ' warehouse description.
                    If Val(glfControleEstoque(Row).cdAlmoxarifado) = 0 Then

                        Value = glfControleEstoque(Row).cdAlmoxarifado & "-Controle Geral"

                    Else

                        Value = glfControleEstoque(Row).cdAlmoxarifado & "-" & funProcuraDsAlmoxarifado(Val(glfControleEstoque(Row).cdAlmoxarifado))

                    End If

                Case 2
                    ' The quantity columns are converted to text implicitly under Option Strict
                    ' Off.
                    Value = glfControleEstoque(Row).QtdeEstoqueMaximo

                Case 3
                    Value = glfControleEstoque(Row).QtdeEstoqueMedio

                Case 4
                    Value = glfControleEstoque(Row).QtdeEstoqueMinimo

                Case 5
                    Value = glfControleEstoque(Row).PerReposicao

            End Select

            Return
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub trgMaterial_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String)

        ' CShort requires the stored code text to convert to a Short value; there is no Try block
        ' here.
        Value = funProcuraDsAlmoxarifado(CShort(glfControleEstoque(Row).cdAlmoxarifado))

    End Sub

    '--------------------Sequência------------------------------------------------

	Public Sub trgSequencias_Click()

        ' Stores the selected row and the first five characters of its format description in
        ' shared fields for use by the document buttons.
        glfRowIndex = trgSequencias.RowIndex

        'Se selecionar na grid, os botões devem ser habilitados.
        cmdVisualizaDocBanco.Enabled = True
        glfDsTpFormato = Mid(glfDocumentos(trgSequencias.RowIndex).dsTipoFormato, 1, 5)

    End Sub

    Public Sub trgSequencias_DblClick()

		Try

            ' Copies the selected document into the edit fields. Format types count from 1 and the
            ' combo index from 0, so type 3 selects index 2.
            mskNrSequencia.Text = CStr(glfDocumentos(trgSequencias.RowIndex).nrSequencia)

            cmbTpFormato.ListIndex = CInt(glfDocumentos(trgSequencias.RowIndex).inTipoFormato) - 1

            ' The format validation is called explicitly only when not running in the desktop
            ' environment.
            If supAmbienteDesktop = False Then
                cmbTpFormato_Validate()
            End If

            mskdtDocumento.Text = CStr(glfDocumentos(trgSequencias.RowIndex).dtGravaDoc)
            mskcamArquivo.Text = glfDocumentos(trgSequencias.RowIndex).endArquivo
            mskdsDocumento.Text = glfDocumentos(trgSequencias.RowIndex).dsDocumento

            ' Marks the fields as loaded from the grid; entering the grid again resets this flag
            ' to False.
            glfConsulta = True

			' A document already loaded keeps its sequence, format, path and date locked, so only
			' the description can be edited. A document not yet loaded leaves everything editable
			' and focuses the format combo.
			If glfDocumentos(trgSequencias.RowIndex).inCarregado Then
				mskNrSequencia.Enabled = False
				cmbTpFormato.Enabled = False
				mskcamArquivo.Enabled = False
				mskdtDocumento.Enabled = False
                cmdVisualizaDoc.Enabled = False
                lblFmtArq.Enabled = False
				supVoltaCampo(mskdsDocumento)
			Else
				mskNrSequencia.Enabled = True
				cmbTpFormato.Enabled = True
				mskcamArquivo.Enabled = True
				mskdtDocumento.Enabled = True
                cmdVisualizaDoc.Enabled = True
                lblFmtArq.Enabled = True
				supVoltaCampo(cmbTpFormato)
			End If

            Return
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgSequencias_RowDelete(ByVal Row As Integer)

		' Hands the document array, the array of deleted documents and the grid to
		' subDocExcluiLinha, then sets glfInInclusao.
		subDocExcluiLinha(glfDocumentos, glfDocumentosExcluidos, trgSequencias)
		glfInInclusao = True

    End Sub


	Public Sub trgSequencias_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSequencias.Fetch

		Select Case col

            Case 1
                Value = CStr(glfDocumentos(Row).nrSequencia)
            Case 2
                Value = glfDocumentos(Row).dsTipoFormato
            Case 3
                Value = glfDocumentos(Row).dsDocumento
            Case 4
                Value = CStr(glfDocumentos(Row).dtGravaDoc)

        End Select

        Return

    End Sub

    Public Sub trgSequencias_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String)
        Value = glfDocumentos(Row).dsDocumento
    End Sub

    Public Sub trgSequencias_Enter()

        glfConsulta = False

    End Sub

	Public Sub txtdaProduto_Enter()

		Try

            ' Only an empty abbreviated description is prefilled from the full one. Over 100
            ' characters, the first 100 are kept if the 100th is a CR; otherwise only 99 are kept.
            ' For example, 150 characters with no CR at position 100 yields the first 99.
            If String.IsNullOrEmpty(txtdaProduto.Text) Then
                If Len6(txtdsProduto.Text) > 100 Then
                    If Right(Left(txtdsProduto.Text, 100), 1) = Chr(13) Then
                        txtdaProduto.Text = Left(txtdsProduto.Text, 100)
                    Else
                        txtdaProduto.Text = Left(txtdsProduto.Text, 99)
                    End If
                Else
                    txtdaProduto.Text = txtdsProduto.Text
                End If
            End If
            Return

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

	End Sub

    Public Sub txtdaProduto_KeyPress(ByRef KeyAscii As Short)

        ' Setting KeyAscii to 0 discards the Enter key, so no line break is typed into the field.
        If KeyAscii = 13 Then 'Ascii 13 = Return
            KeyAscii = 0
        End If

    End Sub

    Public Sub txtdaProduto_Leave()

        If Not supValidaCampo(txtdaProduto) Then Exit Sub

        ' The field is required; supCampoPreenchidoTab receives the tab (0) that holds it.
        If Not supCampoPreenchidoTab(txtdaProduto, SSTab, 0) Then Exit Sub

        ' Line breaks that arrive by other means, such as pasting, are turned into spaces, so "a"
        ' CRLF "b" becomes "a b".
        If InStr(txtdaProduto.Text, vbCrLf) > 0 Then
            txtdaProduto.Text = Replace(txtdaProduto.Text, vbCrLf, " ")
        End If


    End Sub

    Public Sub txtdsProduto_KeyPress(ByRef KeyAscii As Short)

        If KeyAscii = 13 Then 'Ascii 13 = Return
            KeyAscii = 0
        End If

    End Sub

    Public Sub txtdsProduto_Leave()

        If Not supValidaCampo(txtdsProduto) Then Exit Sub

        ' Same rules as the abbreviated description, but the required check takes no tab argument.
        If Not supCampoPreenchido(txtdsProduto) Then Exit Sub

        If InStr(txtdsProduto.Text, vbCrLf) > 0 Then
            txtdsProduto.Text = Replace(txtdsProduto.Text, vbCrLf, " ")
        End If

    End Sub

    Private Sub subAtualizaCamposPRONIMAF()

        Dim ExibirCampos As Boolean

        ' Acts only while tab 4 is visible. Every dependent field follows the release checkbox,
        ' where a Value of 1 means checked.
        If SSTab.TabVisible(4) Then
            ExibirCampos = (chkInLiberaAf.Value = 1)
            mskCdTpMaterialAf.Enabled = ExibirCampos
            mskEstMinimo.Enabled = ExibirCampos
            lblsgUnidMedEstMinimo.Enabled = ExibirCampos
            lblTipoMaterialTCE.Enabled = ExibirCampos
            cbotpMateriaTCE.Enabled = ExibirCampos
            lblCaptionSaldoMaterial.Enabled = ExibirCampos
            lblSaldoMaterial.Enabled = ExibirCampos
            lblsgUnidMedSaldo.Enabled = ExibirCampos
            lblCaptionValorUnitario.Enabled = ExibirCampos
            lblValorUnitario.Enabled = ExibirCampos

            ' When release is off, the material type and TCE combo are cleared so no old choice
            ' stays behind disabled fields.
            If Not ExibirCampos Then
                mskCdTpMaterialAf.Clear()
                cbotpMateriaTCE.ListIndex = -1 'Sem nenhuma opção selecionada
            End If

        End If

    End Sub


	'-----------------------------------------------------------------------------
    Private Sub subCarregaUnidadeMedida(ByVal parExibirMensagem As Boolean)

        Dim rsUnidadeMedida As DAORecordset
        'Carrega a descrição da Unidade de Medida
        If supCreateRecordset(String.Empty & "SELECT dsUnidadeMedida, sgUnidadeMedida" & "  FROM Unidademedida" & " WHERE cdUnidadeMedida = " & CLng(Val(mskcdUnidadeMedida.Text)), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.sngChefeSemBlqLeitura, glbPlataforma, rsUnidadeMedida) Then
            If rsUnidadeMedida.EOF Then
                If parExibirMensagem Then
                    supSMsgBox("Unidade de Medida não cadastrada.", vbExclamation)
                    SSTab.Tab = 0
                    supVoltaCampo(mskcdUnidadeMedida)
                End If
            Else
                mskcdUnidadeMedida.Description = rsUnidadeMedida.Fields("dsUnidadeMedida").Value
                lblsgUnidMedEstMinimo.Caption = rsUnidadeMedida.Fields("sgUnidadeMedida").Value
                lblsgUnidMedSaldo.Caption = rsUnidadeMedida.Fields("sgUnidadeMedida").Value
            End If

            rsUnidadeMedida.Close()

        End If

    End Sub


    ''' <summary>
    ''' Motivo da Alteração:
    ''' Visão de múltiplas bases com uma única tabela;
    ''' Uso da função: 
    ''' fugExisteViewTabela()
    ''' </summary>

    Private Sub subCarregaTpoMaterial(ByVal parCdTpMaterial As Short)

        Dim rs As DAORecordset
        Dim existeTabela As Boolean = False

        ' The query runs only when both objects exist. Otherwise existeTabela stays False, and the
        ' combo and its label are hidden.
        If fugExisteViewTabela("TIPOMATERIALTCE", enuTipoObjetoBanco.Todos, Nothing, "") And fugExisteViewTabela("Material", enuTipoObjetoBanco.Todos, Nothing, "") Then

            glbSQL = String.Empty

            glbSQL &= " SELECT tmt.cdTpMaterialTCE, mt.dsTpMaterialTCE   "
            glbSQL &= " FROM TIPOMATERIALTCE TMT INNER join MATERIALTCE mt  "

            glbSQL &= "  on tmt.cdPais =mt.cdPais and tmt.cdUF =mt.cdUF and tmt.cdTpMaterialTCE = mt.cdTpMaterialTCE "

            glbSQL &= " WHERE tmt.cdPais = " & glbPrefeitura.cdPais
            glbSQL &= " AND tmt.cdUF = " & glbPrefeitura.cdUF
            glbSQL &= " AND tmt.cdTpMaterial = " & parCdTpMaterial
            glbSQL &= " ORDER BY tmt.cdTpMaterialTCE "

            If supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.sngChefeSemBlqLeitura, glbPlataforma, rs) Then
                If Not rs.EOF Then

                    Do While Not rs.EOF

                        ' Items are appended to whatever the combo already holds. Each code is
                        ' padded to two digits, so 7 shows as "07 - ...", and ItemData keeps the
                        ' numeric code for lookups such as funTrataOpcaoComboBox.
                        cbotpMateriaTCE.AddItem(Right("00" & rs.Fields("cdTpMaterialTCE").Value, 2) & " - " & rs.Fields("dsTpMaterialTCE").Value, -1)
                        cbotpMateriaTCE.ItemData(cbotpMateriaTCE.NewIndex) = rs.Fields("cdTpMaterialTCE").Value

                        rs.MoveNext()

                    Loop

                    ' The combo is shown only when at least one type was returned for this
                    ' material type.
                    existeTabela = True

                End If

                rs.Close()

            Else

                ' When the recordset cannot be created, the method exits and leaves the combo's
                ' visibility and selection unchanged.
                Exit Sub

            End If


        End If

        cbotpMateriaTCE.Enabled = existeTabela
        cbotpMateriaTCE.Visible = existeTabela
        lblTipoMaterialTCE.Visible = existeTabela

        cbotpMateriaTCE.ListIndex = -1

    End Sub

    '-----------------------------[E16273 ]------------------------------
	' Função.....: subCarregaTipoMaterialTCEPR
	' Objetivo...: Carrega o combo Tipo Material TCE Produto.
	' Parâmetro..: Sem parâmetros
	'-------------------------------------------------------------------
    Private Sub subCarregaTipoMaterialTCEPR()

        ' Unlike subCarregaTpoMaterial, lists every TCE type for the prefecture's country and
        ' state without filtering by material type.
        glbSQL = String.Empty
        glbSQL &= "SELECT T.cdTpMaterialTCE, M.dsTpMaterialTCE"
        glbSQL &= "  FROM TIPOMATERIALTCE T"
        glbSQL &= "  INNER JOIN MATERIALTCE M"
        glbSQL &= "  ON M.CdPais = T.CdPais"
        glbSQL &= " AND M.CdUf = T.CdUf"
        glbSQL &= " AND M.CdTpMaterialTCE = T.CdTpMaterialTCE"
        glbSQL &= " WHERE T.cdPais = " & glbPrefeitura.cdPais
        glbSQL &= "   AND T.cdUF = " & glbPrefeitura.cdUF
        glbSQL &= " ORDER BY T.cdTpMaterialTCE"

        Dim wrsTipoMaterialTCE As DAORecordset

        If supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.sngChefeSemBlqLeitura, glbPlataforma, wrsTipoMaterialTCE) Then

            ' The combo is cleared only after the recordset opens, so a failed query keeps the
            ' previous items. Codes are shown unpadded, such as "7-description".
            cboTipoMaterialTCEPR.Clear()

            If Not wrsTipoMaterialTCE.EOF Then

                Do While Not wrsTipoMaterialTCE.EOF

                    cboTipoMaterialTCEPR.AddItem(wrsTipoMaterialTCE.Fields("cdTpMaterialTCE").Value & "-" & wrsTipoMaterialTCE.Fields("dsTpMaterialTCE").Value, -1)
                    cboTipoMaterialTCEPR.ItemData(cboTipoMaterialTCEPR.NewIndex) = wrsTipoMaterialTCE.Fields("cdTpMaterialTCE").Value

                    wrsTipoMaterialTCE.MoveNext()

                Loop

            End If

            wrsTipoMaterialTCE.Close()

        End If

    End Sub
	'---------------------------------------------
	Public Function funTrataOpcaoComboBox(ByVal parCombo As ISUComboBox, ByVal parCodigo As Integer) As Integer

        Dim i As Integer

        ' The function has two uses. A positive code selects the item whose ItemData matches and
        ' returns True (-1 as Integer), or False (0) when none matches. A code of zero or less
        ' returns the ItemData of the current selection. For example, code 12 found at index 3
        ' sets ListIndex to 3 and returns -1.
        If parCodigo > 0 Then
            For i = 0 To parCombo.ListCount - 1
                If parCombo.ItemData(i) = parCodigo Then
                    parCombo.ListIndex = i
                    funTrataOpcaoComboBox = True
                    Exit Function
                End If
            Next i

            funTrataOpcaoComboBox = False

        Else

            funTrataOpcaoComboBox = parCombo.ItemData(parCombo.ListIndex)

        End If

    End Function


    Public Sub txtFocoNome_Enter(ByVal sender As Object, ByVal e As EventArgs)


        ' Entering this control always brings tab 0 forward and redirects focus to the abbreviated
        ' description.
        If SSTab.Tab <> 0 Then
            SSTab.Tab = 0
        End If


        supVoltaCampoComSSTab(SSTab, txtdaProduto, 0)

	End Sub

    Public Sub txtFocoDsProduto_Enter(ByVal sender As Object, ByVal e As EventArgs)

        ' Resets the document fields for a new entry. The format combo goes back to its first item
        ' only when glfExisteTipoArquivo is set. All fields are re-enabled and focus goes to the
        ' sequence on tab 2.
        mskNrSequencia.Clear()
        If glfExisteTipoArquivo Then
            cmbTpFormato.ListIndex = 0
        End If
        mskdtDocumento.Clear()
        mskcamArquivo.Clear()
        mskdsDocumento.Clear()

        mskNrSequencia.Enabled = True
        cmbTpFormato.Enabled = True
        mskcamArquivo.Enabled = True
        mskdtDocumento.Enabled = True
        cmdVisualizaDoc.Enabled = True
        lblFmtArq.Enabled = True

        supVoltaCampoComSSTab(SSTab, mskNrSequencia, 2)

    End Sub

	Public Sub chkInBloqueado_Click()

		Dim rs As New clsContainer
		Dim wMensagem As String
		Dim objProgresso As New clsProgresso
		Dim cont As New clsContainer

		Try

			wMensagem = "Bloqueio do material não permitido." & vbNewLine
			wMensagem = wMensagem & "O material possui as pendências relacionadas abaixo que não permitem o seu bloqueio." & vbNewLine

			' Validation runs only when a product code is present and the box has just been
			' checked; unchecking is never validated.
			If mskcdProduto.Text <> "" And chkInBloqueado.Value = 1 Then

				' A progress window with no bar and no cancel button is shown only while
				' Valida_Bloqueio runs.
				objProgresso.BarraProgressoVisivel = False
				objProgresso.BotaoCancela = False
				objProgresso.TipoImagem = enuImagemProgresso.AS_img_preto_branco
				objProgresso.Titulo = "Executando validações"
				objProgresso.Mensagem(1) = "Verificando movimentação do material"
				objProgresso.Mensagem(2) = "Por favor, aguarde."
				objProgresso.ValorMinimo = 0
				objProgresso.ValorMaximo = 100
				objProgresso.Valor = 0
				objProgresso.MostraJanela()

				rs = glfProduto.Valida_Bloqueio()

				objProgresso.EscondeJanela()

				' Field names, trailing spaces included, must match exactly. The source field is
				' read as "Sistema  " and the target field is "Sistema     ".
				If rs.Count > 0 Then

					cont.AddField("Sistema     ", enuContainerDataType.AS_campo_string)
					cont.AddField("Mensagem                                                                                          ", enuContainerDataType.AS_campo_string)

	                rs.MoveFirst()
	                While Not rs.EOF
	                    cont.Insert()
	                    cont.Fields("Sistema     ").AsString = rs.Fields("Sistema  ").AsString
	                    cont.Fields("Mensagem                                                                                          ").AsString = rs.Fields("Mensagem").AsString
	                    rs.MoveNext()
					End While

					' The box is unchecked before the dialog lists the pending items, so the block
					' is not kept.
					chkInBloqueado.Value = System.Windows.Forms.CheckState.Unchecked

					frmMsgBoxGrid.ShowForm(wMensagem, "", cont, False, True, True, True, False, Nothing, False)

				End If

				objProgresso = Nothing
				rs = Nothing

				' Restores the default mouse pointer after a check.
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			End If

		Catch ex As Exception

			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

		End Try

	End Sub

	Public Sub trgHistorico_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String)



		Try


            ' Repositions the shared history container like the Fetch handler does. Only column 4
            ' gets a tooltip, the full material description.
            glbHistorico.Index = Row

			If Col = 4 Then
                Value = glbHistorico.FieldByName("dsMaterial").AsString
			End If

			Return

		Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try

	End Sub

End Class
