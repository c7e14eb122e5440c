' Edits the mapping from each contract situation to a TCM category code, with one grid row per
' situation. subInicializaGrid builds the grid at load time, with a hidden situation code, a
' descriptive label and a combo of codes 0 to 8. subPopularGrid fills the grid from a left join,
' so situations with no mapping still appear. Changing the combo column enables Grava, which walks
' every row inside one transaction and runs an INSERT or an UPDATE built by funMontaInsert or
' funMontaUpdate; afterwards the form is cleared and reloaded through sbbButtonBar_Limpa.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports VBLibrary

Friend Partial Class frmTCMCategoriaSituacao
    Inherits frmBase

    ''' <summary>
    ''' Wraps trgMensagens and holds the loaded rows that every other method reads. It is created in
    ''' subInicializaGrid, so that method must run before the grid is populated or saved.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    Private Sub Form_Load()

		Try
			' Marker that Form_Paint consumes on the first paint, so supLimpaForm runs only once
			' after the form appears.
			Me.Tag = "#LIMPA#"

			ajustaPropriedadesPadrao(Me)

			Call subInicializaGrid()

		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub
    Private Sub subInicializaGrid()

		trgMensagens.Clear()

		glfGrid = New clsGridData
		' Existing rows can be edited but not added or deleted, so the row set comes only from
		' Situacaocontrato.
		glfGrid.ExcluirLinhaVaziaAoSair = True
		glfGrid.Editavel = True
		glfGrid.PermiteInserirRegistros = False
		glfGrid.PermiteExcluirRegistros = False
		glfGrid.Grid = trgMensagens

		' Hidden key column. Grava reads it back as the situation code used in both SQL
		' statements.
		glfGrid.AdicionaColuna("CD_SITUACAO_CONTRATO", enuGridColumnType.Text, "CD_SITUACAO_CONTRATO")
		With glfGrid.ColunaPorNome("CD_SITUACAO_CONTRATO")
			.ExibirBotaoConsulta = False
			.Obrigatorio = False
			.Tamanho = 30
			.AlinhamentoTitulo = vbGridAlignLeftCenter
			.AlinhamentoConteudo = vbGridAlignLeftCenter
			.Visivel = False
		End With
        '
		glfGrid.AdicionaColuna("SITUACAO_CONTRATO", enuGridColumnType.Text, "Situação do Contrato")
		With glfGrid.ColunaPorNome("SITUACAO_CONTRATO")
			.ExibirBotaoConsulta = False
			.Obrigatorio = False
			.Tamanho = 30
			.AlinhamentoTitulo = vbGridAlignLeftCenter
			.AlinhamentoConteudo = vbGridAlignLeftCenter
		End With
        '
		glfGrid.AdicionaColuna("cdTCM", enuGridColumnType.Combo, "Código para TCM")
		Dim columna As clsGridColumn

		columna = glfGrid.ColunaPorNome("cdTCM")
			columna.ExibirBotaoConsulta = False
			columna.Obrigatorio = False
			columna.AlinhamentoTitulo = vbGridAlignLeftCenter
			columna.AlinhamentoConteudo = vbGridAlignLeftCenter
			columna.Tamanho = 50

			' Key 0 with empty text is the blank choice. Keys 1 to 8 correspond to the codes
			' loaded from CD_CATEGORIA_SITUACAO into cdTCM and written back by Grava.
			columna.AddItemCombo(0, Trim(""))
            columna.AddItemCombo(1, Trim("01 - Carreira em exercício no próprio " + _
                    "órgão(com ou sem cargo/função em comissão)"))
			columna.AddItemCombo(2, Trim("02 - Ocupante de cargo em comissão sem vínculo " + _
					"com a Administração Pública"))
			columna.AddItemCombo(3, Trim("03 - Exercício em outro órgão"))
			columna.AddItemCombo(4, Trim("04 - Inativo"))
			columna.AddItemCombo(5, Trim("05 - Instituidor de pensão por morte"))
			columna.AddItemCombo(6, Trim("06 - Quadro de outro órgão"))
			columna.AddItemCombo(7, Trim("07 - Contratado por tempo determinado por " + _
					"excepcional interesse público"))
			columna.AddItemCombo(8, Trim("08 - Outras situações"))
			columna.Editavel = True


		glfGrid.MontaGrid()

		glfGrid.Atualiza()

    End Sub
    Private Sub subPopularGrid()
		Dim vlSQL As String
		' Clears the previous rows so that a reload after saving does not append duplicates.
		Call glfGrid.Dados.DeleteAll

		vlSQL = String.Empty
		vlSQL = vlSQL & "SELECT Situacaocontrato.cdSituacaoContrato AS CD_SITUACAO_CONTRATO, "
		vlSQL = vlSQL & "       ( Cast ( Situacaocontrato.cdSituacaoContrato AS VARCHAR (5) ) + ' - ' + Situacaocontrato.dsSituacaoContrato ) AS SITUACAO_CONTRATO,"
		vlSQL = vlSQL & "       TCMPA_CATEGORIA_SITUACAO.ID,"
		vlSQL = vlSQL & "       TCMPA_CATEGORIA_SITUACAO.CD_CATEGORIA_SITUACAO               AS cdTCM,"
		' Yields -1 when the situation has no mapping row yet and the situation code otherwise.
		' Grava uses this value to choose between an insert and an update.
		vlSQL = vlSQL & "       COALESCE (TCMPA_CATEGORIA_SITUACAO.CD_SITUACAO_CONTRATO, -1) PossuiDepara"
		vlSQL = vlSQL & " From Situacaocontrato"
		vlSQL = vlSQL & "       LEFT JOIN TCMPA_CATEGORIA_SITUACAO"
		vlSQL = vlSQL & "              ON Situacaocontrato.cdSituacaoContrato = TCMPA_CATEGORIA_SITUACAO.CD_SITUACAO_CONTRATO"


		Call glfGrid.Dados.LoadFromSQL(vlSQL, glbDatabaseEmpresaODBC, 0, False)
		' When the query returns nothing, a blank row is added so the grid still has a current row
		' for RowIndex = 1.
		If glfGrid.Dados.Count = 0 Then
			Call glfGrid.Dados.Insert
		End If

		glfGrid.Atualiza()
		trgMensagens.RowIndex = 1
		sbbButtonBar.ButtonEnabled("Exclui") = False
	End Sub
	''' <summary>
	''' Builds the SQL by concatenating the two numbers as text. For example, situation 3 with TCM
	''' code 5 gives "insert into TCMPA_CATEGORIA_SITUACAO (CD_SITUACAO_CONTRATO,
	''' CD_CATEGORIA_SITUACAO) Values (3, 5)", with extra padding spaces and line breaks.
	''' </summary>
	Private Function funMontaInsert(parCdSituacaoContrato As Short,
							 parCdTCM As Short) As String

		funMontaInsert = ""

		funMontaInsert = funMontaInsert & vbNewLine & "   insert into TCMPA_CATEGORIA_SITUACAO        "
		funMontaInsert = funMontaInsert & vbNewLine & "               (                               "
		funMontaInsert = funMontaInsert & vbNewLine & "                 CD_SITUACAO_CONTRATO          "
		funMontaInsert = funMontaInsert & vbNewLine & "               , CD_CATEGORIA_SITUACAO         "
		funMontaInsert = funMontaInsert & vbNewLine & "               )                               "
		funMontaInsert = funMontaInsert & vbNewLine & "        Values                                 "
		funMontaInsert = funMontaInsert & vbNewLine & "               (                               "

		funMontaInsert = funMontaInsert & vbNewLine & "                 " & parCdSituacaoContrato & " "

		funMontaInsert = funMontaInsert & vbNewLine & "               , " & parCdTCM & "              "
		funMontaInsert = funMontaInsert & vbNewLine & "               )                               "
		funMontaInsert = funMontaInsert & vbNewLine & "                                               "
	End Function
    ''' <summary>
    ''' Changes the category on every mapping row whose CD_SITUACAO_CONTRATO equals the given code;
    ''' "1=1" only lets each condition start with "and".
    ''' </summary>
    Private Function funMontaUpdate(parCdSituacaoContrato As Short,
                             parCdTCM As Short) As String

        funMontaUpdate = ""

        funMontaUpdate = funMontaUpdate & vbNewLine & "   update TCMPA_CATEGORIA_SITUACAO                            "
        funMontaUpdate = funMontaUpdate & vbNewLine & "      Set CD_CATEGORIA_SITUACAO = " & parCdTCM & "            "
        funMontaUpdate = funMontaUpdate & vbNewLine & "    where 1=1                                                 "
        funMontaUpdate = funMontaUpdate & vbNewLine & "      and CD_SITUACAO_CONTRATO = " & parCdSituacaoContrato
        funMontaUpdate = funMontaUpdate & vbNewLine & "                                                              "
    End Function
    Private Sub Form_Paint()
		Try
			' Clearing the tag makes later paints skip supLimpaForm.
			If Me.Tag = "#LIMPA#" Then
				Me.Tag = ""

				supLimpaForm(Me)
			End If

		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Try

            glfGrid.Dados.MoveFirst()

            ' Without authorization only the mouse pointer is reset and nothing is written.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Else

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Every statement in the loop runs in this one transaction, which is committed at
                ' the end.
                Call supBeginTrans()


                glfGrid.Dados.MoveFirst()

                While Not glfGrid.Dados.EOF

                    ' Comparing an integer with True tests for -1, which happens only when the
                    ' COALESCE default applied. For example, an unmapped situation 4 gives -1 and
                    ' is inserted, while a mapped situation 4 gives 4 and is updated. Every row is
                    ' written whether or not it was edited.
                    If glfGrid.Dados.Fields("PossuiDePara").AsInteger = True Then

                        If Not supCreateRecordset(funMontaInsert(CShort(glfGrid.Dados.Fields("CD_SITUACAO_CONTRATO").AsInteger),
                                                             CShort(glfGrid.Dados.Fields("cdTCM").AsInteger)),
                                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                            ' The result of supVerificaErro decides whether the failed statement
                            ' is retried, the form is cleared, or the loop simply continues.
                            Call subTrataErro()
                        End If

                        If Not supLogAtualizacao(sbbButtonBar.Menu, "INC TCMPA_CATEGORIA_SITUACAO - ID: " & CStr(glfGrid.Dados.Fields("ID").AsCurrency)) Then
                        End If


                    Else

                        If Not supCreateRecordset(funMontaUpdate(CShort(glfGrid.Dados.Fields("CD_SITUACAO_CONTRATO").AsInteger),
                                                             CShort(glfGrid.Dados.Fields("cdTCM").AsInteger)),
                                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                            Call subTrataErro()
                        End If

                        Call supLogAtualizacao(sbbButtonBar.Menu, "ALT TCMPA_CATEGORIA_SITUACAO - ID: " & CStr(glfGrid.Dados.Fields("ID").AsCurrency))
                    End If

                    glfGrid.Dados.MoveNext()
                End While

                Call supCommitTrans()

                ' Resets the screen and then reloads the grid, so newly inserted rows now read
                ' back with a real PossuiDepara value.
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call sbbButtonBar_Limpa()

            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Try

			' Grava stays disabled until trgMensagens_CellValidate sees a changed combo value.
			sbbButtonBar.ButtonEnabled("Grava") = False

			Call subPopularGrid

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub

    Private Sub subTrataErro()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' A result of 1 resumes at the failed statement, and 2 clears the form. Any other value
        ' returns to the caller unchanged.
        Select Case supVerificaErro(Err)
            Case 1
				Resume
			Case 2
				supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Select
	End Sub

    Private Sub trgMensagens_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMensagens.CellValidate
		Try

	        ' Only a value in column 3 that differs from the current cell text counts as an edit.
	        ' Re-selecting the same item therefore leaves the Grava state untouched.
	        If (col = 3) AndAlso (Value <> trgMensagens.ColumnText(col)) Then
	            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
	        End If

		Catch ex As Exception
			supTrataErro(Err, vbNullString)
		End Try
	End Sub

End Class
