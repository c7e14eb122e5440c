' Part of a revenue balance-sheet form that shows daily or monthly revenue totals. Its code sets
' up the screen for the chosen report type, checks the entered day and month, looks up a
' revenue-nature description, and adds up daily, monthly, yearly and forecast amounts for one
' nature code. The totalling walks two form-level recordsets, snpAcumuladoNoAno and snpAcumulado,
' from their current rows. It also reads and writes the form fields AplicacaoAnterior and
' locFonteRecurso, so the caller's cursor position and those fields together decide which rows are
' counted.
Imports SUControls
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais


Partial Public Class frmBalanceteReceita
	Inherits SUControls.SUForm

#Region " Declaracoes "

#End Region

#Region " Metodos e Funcoes "

	''' <summary>
	''' Fills locvlDia, locvlMes and locVlAno from snpAcumuladoNoAno, and locvlPrevisto from
	''' snpAcumulado, using the rows that start at each cursor and whose nature code, cut to the
	''' level depth of parcdNaturezaReceita, equals parcdNaturezaReceita. When PorFonteRecurso is
	''' set, a group also ends where the source code changes. When PorCodigoAplicacao is also set,
	''' it ends where the application code changes.
	''' </summary>
	Private Sub totalizaNivelDiario(ByVal parcdNaturezaReceita As String)

        Dim pubPosicao As Byte()

        ' The totals are reset first, so a skipped branch or an EOF recordset leaves them at zero
        ' rather than carrying over the previous group's values.
        locvlDia = 0
        locvlMes = 0
        locVlAno = 0
        locvlPrevisto = 0

		'Verifica se entra no calculo Fazendo algumas verificacoes
		If Not snpAcumuladoNoAno.EOF Then

			' With grouping by source and application, the block runs only if the current
			' application code is not greater than AplicacaoAnterior. For example, stored 5 and
			' current 3 runs and stores 3, while current 7 leaves the totals at zero.
			If PorFonteRecurso Then
				If PorCodigoAplicacao Then
					If snpAcumuladoNoAno.Fields("cdAplicacao").Value <= AplicacaoAnterior Then
						AplicacaoAnterior = snpAcumuladoNoAno.Fields("cdAplicacao").Value
                        ' The start row is bookmarked so the cursor can be put back after the
                        ' scan. The caller then still sits on the first row of the group.
                        pubPosicao = VB6Support.CloneArray6(snpAcumuladoNoAno.Bookmark, False)
                        ' The test runs before each pass, so a first row that already fails adds
                        ' nothing. The EOF check after MoveNext stops the loop before Fields is
                        ' read past the last row.
                        Do Until fugRetornaCdNaturezaReceitaDespesaAteNivel(snpAcumuladoNoAno.Fields("cdNaturezaReceita").Value, fugRetornaQtdNiveisNatureza(parcdNaturezaReceita), True) <> parcdNaturezaReceita _
								 Or locFonteRecurso <> snpAcumuladoNoAno.Fields("cdFonteRecurso").Value Or AplicacaoAnterior <> snpAcumuladoNoAno.Fields("cdAplicacao").Value
                            ' Only rows with a positive cdReceita are counted, and a Null amount
                            ' counts as 0.
                            If snpAcumuladoNoAno.Fields("cdReceita").Value > 0 Then
                                locvlDia = locvlDia + If(IsNull(snpAcumuladoNoAno.Fields("NoDia").Value), 0, snpAcumuladoNoAno.Fields("NoDia").Value)
                                locvlMes = locvlMes + If(IsNull(snpAcumuladoNoAno.Fields("NoMes").Value), 0, snpAcumuladoNoAno.Fields("NoMes").Value)
                                locVlAno = locVlAno + If(IsNull(snpAcumuladoNoAno.Fields("NoAno").Value), 0, snpAcumuladoNoAno.Fields("NoAno").Value)
                            End If
                            snpAcumuladoNoAno.MoveNext()
                            If snpAcumuladoNoAno.EOF Then Exit Do
                        Loop
                        ' Puts the cursor back on the row where the scan began.
                        snpAcumuladoNoAno.Bookmark = VB6Support.CloneArray6(pubPosicao, False)
                    End If
                Else
					' Grouping by source only uses the same not-greater gate, here on
					' locFonteRecurso, and stores the current source code as the group key.
					If snpAcumuladoNoAno.Fields("cdFonteRecurso").Value <= locFonteRecurso Then
						locFonteRecurso = snpAcumuladoNoAno.Fields("cdFonteRecurso").Value
                        pubPosicao = VB6Support.CloneArray6(snpAcumuladoNoAno.Bookmark, False)
                        Do Until fugRetornaCdNaturezaReceitaDespesaAteNivel(snpAcumuladoNoAno.Fields("cdNaturezaReceita").Value, fugRetornaQtdNiveisNatureza(parcdNaturezaReceita), True) <> parcdNaturezaReceita _
								 Or locFonteRecurso <> snpAcumuladoNoAno.Fields("cdFonteRecurso").Value
                            If snpAcumuladoNoAno.Fields("cdReceita").Value > 0 Then
                                locvlDia = locvlDia + If(IsNull(snpAcumuladoNoAno.Fields("NoDia").Value), 0, snpAcumuladoNoAno.Fields("NoDia").Value)
                                locvlMes = locvlMes + If(IsNull(snpAcumuladoNoAno.Fields("NoMes").Value), 0, snpAcumuladoNoAno.Fields("NoMes").Value)
                                locVlAno = locVlAno + If(IsNull(snpAcumuladoNoAno.Fields("NoAno").Value), 0, snpAcumuladoNoAno.Fields("NoAno").Value)
                            End If
                            snpAcumuladoNoAno.MoveNext()
                            If snpAcumuladoNoAno.EOF Then Exit Do
                        Loop
                        snpAcumuladoNoAno.Bookmark = VB6Support.CloneArray6(pubPosicao, False)
                    End If
                End If
            Else
				' Without source grouping, the current source code is still stored in
				' locFonteRecurso. Only the nature prefix ends the scan.
				locFonteRecurso = snpAcumuladoNoAno.Fields("cdFonteRecurso").Value
                pubPosicao = VB6Support.CloneArray6(snpAcumuladoNoAno.Bookmark, False)
                Do While fugRetornaCdNaturezaReceitaDespesaAteNivel(snpAcumuladoNoAno.Fields("cdNaturezaReceita").Value, fugRetornaQtdNiveisNatureza(parcdNaturezaReceita), True) = parcdNaturezaReceita
                    If snpAcumuladoNoAno.Fields("cdReceita").Value > 0 Then
                        locvlDia = locvlDia + If(IsNull(snpAcumuladoNoAno.Fields("NoDia").Value), 0, snpAcumuladoNoAno.Fields("NoDia").Value)
                        locvlMes = locvlMes + If(IsNull(snpAcumuladoNoAno.Fields("NoMes").Value), 0, snpAcumuladoNoAno.Fields("NoMes").Value)
                        locVlAno = locVlAno + If(IsNull(snpAcumuladoNoAno.Fields("NoAno").Value), 0, snpAcumuladoNoAno.Fields("NoAno").Value)
                    End If
                    snpAcumuladoNoAno.MoveNext()
                    If snpAcumuladoNoAno.EOF Then Exit Do
                Loop
                snpAcumuladoNoAno.Bookmark = VB6Support.CloneArray6(pubPosicao, False)
            End If
        End If

		' This repeats the same grouping for the forecast amounts. It runs after the first block,
		' so AplicacaoAnterior and locFonteRecurso may already hold values taken from
		' snpAcumuladoNoAno.
		If Not snpAcumulado.EOF Then
			If PorFonteRecurso Then
				If PorCodigoAplicacao Then
					' This gate compares against the AplicacaoAnterior value that the block above
					' may have just changed.
					If snpAcumulado.Fields("cdAplicacao").Value <= AplicacaoAnterior Then
						AplicacaoAnterior = snpAcumulado.Fields("cdAplicacao").Value
                        pubPosicao = VB6Support.CloneArray6(snpAcumulado.Bookmark, False)
                        Do Until fugRetornaCdNaturezaReceitaDespesaAteNivel(snpAcumulado.Fields("cdNaturezaReceita").Value, fugRetornaQtdNiveisNatureza(parcdNaturezaReceita), True) <> parcdNaturezaReceita _
								 Or locFonteRecurso <> snpAcumuladoNoAno.Fields("cdFonteRecurso").Value Or AplicacaoAnterior <> snpAcumulado.Fields("cdAplicacao").Value
                            If snpAcumulado.Fields("cdReceita").Value > 0 Then
                                locvlPrevisto = locvlPrevisto + If(IsNull(snpAcumulado.Fields("ReceitaPrevista").Value), 0, snpAcumulado.Fields("ReceitaPrevista").Value)
                            End If
                            snpAcumulado.MoveNext()
                            If snpAcumulado.EOF Then Exit Do
                        Loop
                        snpAcumulado.Bookmark = VB6Support.CloneArray6(pubPosicao, False)
                    End If
                Else
					If snpAcumulado.Fields("cdFonteRecurso").Value <= locFonteRecurso Then
						locFonteRecurso = snpAcumulado.Fields("cdFonteRecurso").Value
                        pubPosicao = VB6Support.CloneArray6(snpAcumulado.Bookmark, False)
                        Do Until fugRetornaCdNaturezaReceitaDespesaAteNivel(snpAcumulado.Fields("cdNaturezaReceita").Value, fugRetornaQtdNiveisNatureza(parcdNaturezaReceita), True) <> parcdNaturezaReceita _
								 Or locFonteRecurso <> snpAcumulado.Fields("cdFonteRecurso").Value
                            If snpAcumulado.Fields("cdReceita").Value > 0 Then
                                locvlPrevisto = locvlPrevisto + If(IsNull(snpAcumulado.Fields("ReceitaPrevista").Value), 0, snpAcumulado.Fields("ReceitaPrevista").Value)
                            End If
                            snpAcumulado.MoveNext()
                            If snpAcumulado.EOF Then Exit Do
                        Loop
                        snpAcumulado.Bookmark = VB6Support.CloneArray6(pubPosicao, False)
                        Exit Sub
                    End If
                End If
            Else
				locFonteRecurso = snpAcumulado.Fields("cdFonteRecurso").Value
                pubPosicao = VB6Support.CloneArray6(snpAcumulado.Bookmark, False)
                Do While fugRetornaCdNaturezaReceitaDespesaAteNivel(snpAcumulado.Fields("cdNaturezaReceita").Value, fugRetornaQtdNiveisNatureza(parcdNaturezaReceita), True) = parcdNaturezaReceita
                    If snpAcumulado.Fields("cdReceita").Value > 0 Then
                        locvlPrevisto = locvlPrevisto + If(IsNull(snpAcumulado.Fields("ReceitaPrevista").Value), 0, snpAcumulado.Fields("ReceitaPrevista").Value)
                    End If
                    snpAcumulado.MoveNext()
                    If snpAcumulado.EOF Then Exit Do
                Loop
                snpAcumulado.Bookmark = VB6Support.CloneArray6(pubPosicao, False)
            End If
        End If
	End Sub

	''' <summary>
	''' Sets the caption and field visibility for the report type named in txtTipoOpcao. Any other
	''' text only runs Load6.
	''' </summary>
	Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change


		' Load6 runs first, and the visibility settings below are applied after it.
		Call Load6(Me)

		If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
			Me.Caption = "Balancete da Receita Diária"
			mskcdFonteRecurso.Visible = False
			mskcdAplicacao.Visible = False
			chkNaturezaReceita.Visible = False
			chkNaturezaReceita.Value = VBRUN.CheckBoxConstants.vbUnchecked
			' For the daily report, the source field appears only when the movement date's year is
			' 2008 or later. Otherwise the source, application and nature fields stay hidden.
			If Year(glbDtMovimento) >= 2008 Then
				mskcdFonteRecurso.Visible = True
				' The application field is shown only when glbidUtilizaAplicacao is True. When it
				' is False, the application-list checkbox is hidden too.
				If glbidUtilizaAplicacao = False Then
					chkListaCodigoAplicacao.Visible = False
					mskcdAplicacao.Visible = False
				Else
					mskcdAplicacao.Visible = True
				End If
			End If
		ElseIf txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
			' In the monthly report the day and month fields are relabelled as start and end
			' month.
			Me.Caption = "Balancete da Receita"
			lbldtMes.Caption = "Mês Inicial:"
			lbldtDia.Caption = "Mês Final:"
			mskcdFonteRecurso.Visible = True
			If glbidUtilizaAplicacao = False Then
				chkListaCodigoAplicacao.Visible = False
				mskcdAplicacao.Visible = False
			Else
				mskcdAplicacao.Visible = True
			End If
		End If

	End Sub
	''' <summary>
	''' Checks the day and month entered, using the year of glbDtMovimento. It passes locDataInicial
	''' and locData to supValidaData and builds locMesExtenso. On any failure it shows a message or
	''' returns focus to the day field, then stops before the later steps.
	''' </summary>
	Private Sub ValidaDatas()

		' Builds the date from the padded day and month. For example, day 31 and month 2 give
		' "31/02/" plus the year, which is not a date, so message M1612 appears.
		mskdtTrabalho.Text = Format6(mskdtDia.Text, "00", 0, 0) _
										 & "/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & Year(glbDtMovimento)

		If Not IsDate6(mskdtTrabalho.Text) Then
			supSMsgBox("M1612 - Dia Inválido!", vbExclamation)
			Call supVoltaCampo(mskdtDia)
            Exit Sub
		End If

		' The first of the month goes through supValidaData with locDataInicial, so month 3 gives
		' "01/03/" plus the year.
		mskdtTrabalho.Text = Format6(1, "00", 0, 0) _
										 & "/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & Year(glbDtMovimento)
		If Not supValidaData(mskdtTrabalho, locDataInicial) Then
            Call supVoltaCampo(mskdtDia)
            Exit Sub
		End If

		' The full date is rebuilt because the mskdtTrabalho text was replaced by the
		' first-of-month value.
		mskdtTrabalho.Text = Format6(mskdtDia.Text, "00", 0, 0) _
						 & "/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & Year(glbDtMovimento)

        If Not supValidaData(mskdtTrabalho, locData) Then
            Call supVoltaCampo(mskdtDia)
            Exit Sub
        End If

        ' Gives the trimmed day text followed by " de " and the month name from funMesExtenso.
        locMesExtenso = Trim(Str6(mskdtDia.Text)) & " de " & funMesExtenso(Val(mskdtMes.Text))

    End Sub
	''' <summary>
	''' Returns the description for a nature code, or "Natureza não Cadastrada" when none is read.
	''' </summary>
	Private Function funRetornaDescricaoNatureza(ByVal parcdNaturezaReceita As String) As String

		Dim stbSQL As String
        Dim snpReceita As DAORecordset

		' The code goes through funSQLAjustaString before being joined into the query text.
		stbSQL = "SELECT dsNaturezaReceita FROM DATAVIEW_NATUREZA_RECEITA WHERE cdNaturezaReceita = " & funSQLAjustaString(parcdNaturezaReceita)

		' The default is set before the query, so a failed open or an empty result both return it.
		funRetornaDescricaoNatureza = "Natureza não Cadastrada"
        ' The recordset is read only when this check passes, and the first row's description
        ' replaces the default. The recordset is closed inside this branch.
        If (Not supCreateRecordset(stbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ForwardOnlyReadyOnly, glbPlataforma, snpReceita)) = 0 Then
            If Not snpReceita.EOF Then
                funRetornaDescricaoNatureza = snpReceita.Fields("dsNaturezaReceita").Value
            End If
            Call snpReceita.Close()
        End If

	End Function

#End Region
End Class
