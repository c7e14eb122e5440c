' Sets default judgment-session choices and dates on the process form from the process status and
' its recorded phase dates, loads the original-bidding-type combo, waits for another form to
' close, and checks the adhesion number and other managing units against the database. Every query
' is filtered by the year, type and number of the process held in glfProcesso, so that field must
' be set before any of these methods runs. Each method catches its own errors, shows a translated
' message through supSMsgBox and returns a neutral result instead of rethrowing. Defaults only
' fill combos whose ListIndex is still -1, so choices already made or loaded are kept.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports [AS].Comum
Imports System.Threading
Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Process being edited; its DtAnoProcesso, cdTipoProcesso and NrProcesso form the key used in
    ''' every WHERE clause below, and its status flags choose which defaults apply.
    ''' </summary>
    Private glfProcesso As clsProcessoLicitatorio

#Region "Métodos"

    ''' <summary>
    ''' Fills every still-unselected judgment combo and its date mask from the process status. At
    ''' most one of the three status blocks runs, because their conditions exclude each other. An
    ''' adjudicated process gets index 0 with phase dates, a deserted or revoked one gets index 1
    ''' with blank dates, and a failed, annulled or frustrated one gets index 0 with dates.
    ''' </summary>
    Private Sub funSetaDatasJulgamento()
        Dim rs As VBLibrary.DAORecordset = Nothing
        Dim blnProcessoDeserto As Boolean = False
        Dim blnProcessoAnulado As Boolean = False
        Dim blnProcessoRevogado As Boolean = False
        Dim Crep_Loc_aux As String = String.Empty
        Dim dtAtaJulgamento As Date
        Dim dtAtaLista As Date
        Try
            ' Failed, annulled and frustrated processes are treated alike under one flag, so the
            ' later blocks test a single condition for all three.
            If glfProcesso.ProcessoFracassado Or
                    glfProcesso.ProcessoAnulado Or
                    glfProcesso.ProcessoFrustrado Then

                blnProcessoAnulado = True
            End If

            If glfProcesso.ProcessoRevogado Then

                blnProcessoRevogado = True
            End If
            If glfProcesso.ProcessoDeserto Then
                blnProcessoDeserto = True
            End If
            ' Runs only for an adjudicated process that is none of deserted, revoked or in the
            ' annulled group, so it never overlaps the two status blocks further down.
            If glfProcesso.ProcessoAdjudicado And Not blnProcessoDeserto And Not blnProcessoRevogado And Not blnProcessoAnulado Then
                ' Reads the date recorded for the proposal-classification phase. If the query call
                ' reports failure the method leaves at once, and the Finally block still closes
                ' rs.
                If Not SULibrary.supConsultaSQL(" SELECT dtFaseProcesso " &
                                                " FROM FASEPROCESSO" &
                                                " WHERE DTANOPROCESSO = " & CStr(glfProcesso.DtAnoProcesso) &
                                                "    AND CDTIPOPROCESSO = " & CStr(glfProcesso.cdTipoProcesso) &
                                                "    AND NRPROCESSO = " & CStr(glfProcesso.NrProcesso) &
                                                "    AND CDFASEPROCESSO = " & CStr(enuFaseProcesso.CLASSIFICACAO_PROPOSTA),
                                                0, SULibrary.glbDataBaseODBC, rs) Then Exit Sub

                ' With no classification phase recorded there is no date to offer, so no combo is
                ' touched at all in this case.
                If rs.EOF Then Exit Sub
                dtAtaLista = rs("dtFaseProcesso").Value
                rs.Close()


                If Not SULibrary.supConsultaSQL(" SELECT dtFaseProcesso " &
                                                " FROM FASEPROCESSO" &
                                                " WHERE DTANOPROCESSO = " & CStr(glfProcesso.DtAnoProcesso) &
                                                "    AND CDTIPOPROCESSO = " & CStr(glfProcesso.cdTipoProcesso) &
                                                "    AND NRPROCESSO = " & CStr(glfProcesso.NrProcesso) &
                                                "    AND CDFASEPROCESSO = " & CStr(enuFaseProcesso.ADJUDICACAO),
                                                0, SULibrary.glbDataBaseODBC, rs) Then Exit Sub

                ' The adjudication date becomes the judgment date used for the proposal-related
                ' fields below.
                dtAtaJulgamento = rs("dtFaseProcesso").Value
                rs.Close()

                ' For the concurso modality the judgment date is replaced by the first non-null
                ' date on the presence list of the process.
                If glfProcesso.cdTipoModalidade = enuTipoModalidade.modConcurso Then
                    If Not SULibrary.supConsultaSQL("    SELECT TOP 1 DTLISTA AS DATA" &
                                                    "    FROM LISTAPRESENCA" &
                                                    "    WHERE DTANOPROCESSO = " & CStr(glfProcesso.DtAnoProcesso) &
                                                    "       AND CDTIPOPROCESSO = " & CStr(glfProcesso.cdTipoProcesso) &
                                                    "       AND NRPROCESSO = " & CStr(glfProcesso.NrProcesso) &
                                                    "       AND DTLISTA IS NOT NULL",
                                                   0, SULibrary.glbDataBaseODBC, rs) Then Exit Sub

                    dtAtaJulgamento = rs("Data").Value
                    rs.Close()
                End If

                ' Each pair below sets index 0 and its date only when the combo is unselected.
                ' Habilitação and opening fields take the classification date, and
                ' proposal-judgment fields take the judgment date.
                If cboProcedimentoAberturaProposta.ListIndex = -1 Then
                    cboProcedimentoAberturaProposta.ListIndex = 0
                    mskDtAtaAbertura.Text = dtAtaLista
                End If

                If cboProcedimentoJulgamentoDocumentos.ListIndex = -1 Then
                    cboProcedimentoJulgamentoDocumentos.ListIndex = 0
                    mskDtAtaJulgamentoDocumentos.Text = dtAtaLista
                End If

                If cboFL_JULG_ATAABERTURAHABILITACAO.ListIndex = -1 Then
                    cboFL_JULG_ATAABERTURAHABILITACAO.ListIndex = 0
                    mskDT_JULG_ATAABERTURAHABILITACAO.Text = dtAtaLista
                End If

                If cboFL_JULG_ATAJULGHABILITACAO.ListIndex = -1 Then
                    cboFL_JULG_ATAJULGHABILITACAO.ListIndex = 0
                    mskDT_JULG_ATAJULGHABILITACAO.Text = dtAtaLista
                End If

                If cboFL_JULG_ATAABERTURAPROPOSTA.ListIndex = -1 Then
                    cboFL_JULG_ATAABERTURAPROPOSTA.ListIndex = 0
                    mskDT_JULG_ATAABERTURAPROPOSTA.Text = dtAtaJulgamento
                End If

                If cboFL_JULG_ATAJULGAMENTOPROPOSTA.ListIndex = -1 Then
                    cboFL_JULG_ATAJULGAMENTOPROPOSTA.ListIndex = 0
                    mskDT_JULG_ATAJULGAMENTOPROPOSTA.Text = dtAtaJulgamento
                End If

                If cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ListIndex = -1 Then
                    cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ListIndex = 0
                    mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Text = dtAtaJulgamento
                End If

                If cboProcedimentoAberturaProposta.ListIndex = -1 Then
                    cboProcedimentoAberturaProposta.ListIndex = 0
                    mskDtAtaAbertura.Text = dtAtaJulgamento
                End If

                If cboProcedimentoJulgamentoDocumentos.ListIndex = -1 Then
                    cboProcedimentoJulgamentoDocumentos.ListIndex = 0
                    mskDtAtaJulgamentoDocumentos.Text = dtAtaJulgamento
                End If

                If cboExisteQuadroComparativo.ListIndex = -1 Then
                    cboExisteQuadroComparativo.ListIndex = 0
                End If

                If cboHouveAtaSessaoPublica.ListIndex = -1 Then
                    cboHouveAtaSessaoPublica.ListIndex = 0
                End If

            End If

            ' A deserted or revoked process has no session dates to offer, so the combos get index
            ' 1 and their date masks are blanked.
            If glfProcesso.ProcessoDeserto Or glfProcesso.ProcessoRevogado Then

                If cboHouveAtaSessaoPublica.ListIndex = -1 Then
                    ' The public-session combo is the only one that differs between the two cases:
                    ' index 0 for deserted and index 1 for revoked.
                    If glfProcesso.ProcessoDeserto Then
                        cboHouveAtaSessaoPublica.ListIndex = 0
                    Else
                        cboHouveAtaSessaoPublica.ListIndex = 1
                    End If
                End If

                If cboProcedimentoAberturaProposta.ListIndex = -1 Then
                    cboProcedimentoAberturaProposta.ListIndex = 1
                    mskDtAtaAbertura.Text = dtAtaLista
                End If

                If cboProcedimentoJulgamentoDocumentos.ListIndex = -1 Then
                    cboProcedimentoJulgamentoDocumentos.ListIndex = 1
                    ' Ten spaces fill the masked date field with blanks, which leaves it visually
                    ' empty instead of showing a date.
                    mskDtAtaJulgamentoDocumentos.Text = Space(10)
                End If

                If cboFL_JULG_ATAABERTURAHABILITACAO.ListIndex = -1 Then
                    cboFL_JULG_ATAABERTURAHABILITACAO.ListIndex = 1
                    mskDT_JULG_ATAABERTURAHABILITACAO.Text = Space(10)
                End If

                If cboFL_JULG_ATAJULGHABILITACAO.ListIndex = -1 Then
                    cboFL_JULG_ATAJULGHABILITACAO.ListIndex = 1
                    mskDT_JULG_ATAJULGHABILITACAO.Text = Space(10)
                End If

                If cboFL_JULG_ATAABERTURAPROPOSTA.ListIndex = -1 Then
                    cboFL_JULG_ATAABERTURAPROPOSTA.ListIndex = 1
                    mskDT_JULG_ATAABERTURAPROPOSTA.Text = Space(10)
                End If

                If cboFL_JULG_ATAJULGAMENTOPROPOSTA.ListIndex = -1 Then
                    cboFL_JULG_ATAJULGAMENTOPROPOSTA.ListIndex = 1
                    mskDT_JULG_ATAJULGAMENTOPROPOSTA.Text = Space(10)
                End If

                If cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ListIndex = -1 Then
                    cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ListIndex = 1
                    mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Text = Space(10)
                End If

                If cboProcedimentoAberturaProposta.ListIndex = -1 Then
                    cboProcedimentoAberturaProposta.ListIndex = 1
                    mskDtAtaAbertura.Text = Space(10)
                End If

                If cboProcedimentoJulgamentoDocumentos.ListIndex = -1 Then
                    cboProcedimentoJulgamentoDocumentos.ListIndex = 1
                    mskDtAtaJulgamentoDocumentos.Text = Space(10)
                End If

                If cboExisteQuadroComparativo.ListIndex = -1 Then
                    cboExisteQuadroComparativo.ListIndex = 1
                End If


            End If

            ''neste caso se houve somente outros é a data 1
            If blnProcessoAnulado And Not blnProcessoDeserto And Not blnProcessoRevogado Then
                ' Same phase queries as the adjudicated block, but used for failed, annulled or
                ' frustrated processes. These may stop before adjudication, so a missing
                ' adjudication row is tolerated below.
                If Not SULibrary.supConsultaSQL(" SELECT dtFaseProcesso " &
                                                " FROM FASEPROCESSO" &
                                                " WHERE DTANOPROCESSO = " & CStr(glfProcesso.DtAnoProcesso) &
                                                "    AND CDTIPOPROCESSO = " & CStr(glfProcesso.cdTipoProcesso) &
                                                "    AND NRPROCESSO = " & CStr(glfProcesso.NrProcesso) &
                                                "    AND CDFASEPROCESSO = " & CStr(enuFaseProcesso.CLASSIFICACAO_PROPOSTA),
                                                0, SULibrary.glbDataBaseODBC, rs) Then Exit Sub

                If rs.EOF Then Exit Sub
                dtAtaLista = rs("dtFaseProcesso").Value
                rs.Close()

                If Not SULibrary.supConsultaSQL(" SELECT dtFaseProcesso " &
                                                " FROM FASEPROCESSO" &
                                                " WHERE DTANOPROCESSO = " & CStr(glfProcesso.DtAnoProcesso) &
                                                "    AND CDTIPOPROCESSO = " & CStr(glfProcesso.cdTipoProcesso) &
                                                "    AND NRPROCESSO = " & CStr(glfProcesso.NrProcesso) &
                                                "    AND CDFASEPROCESSO = " & CStr(enuFaseProcesso.ADJUDICACAO),
                                                0, SULibrary.glbDataBaseODBC, rs) Then Exit Sub

                ' Without an adjudication phase the judgment date falls back to the classification
                ' date, so both date groups receive the same value.
                If Not rs.EOF Then
                    dtAtaJulgamento = rs("dtFaseProcesso").Value
                Else
                    dtAtaJulgamento = dtAtaLista
                End If
                rs.Close()

                ' For concurso both dates come from the presence list, overriding the phase dates.
                ' If the list has no dated row the method exits without defaulting anything.
                If glfProcesso.cdTipoModalidade = enuTipoModalidade.modConcurso Then
                    If Not SULibrary.supConsultaSQL("    SELECT TOP 1 DTLISTA AS DATA" &
                                                    "    FROM LISTAPRESENCA" &
                                                    "    WHERE DTANOPROCESSO = " & CStr(glfProcesso.DtAnoProcesso) &
                                                    "       AND CDTIPOPROCESSO = " & CStr(glfProcesso.cdTipoProcesso) &
                                                    "       AND NRPROCESSO = " & CStr(glfProcesso.NrProcesso) &
                                                    "       AND DTLISTA IS NOT NULL",
                                                   0, SULibrary.glbDataBaseODBC, rs) Then Exit Sub

                    If rs.EOF Then Exit Sub
                    dtAtaJulgamento = rs("Data").Value
                    dtAtaLista = rs("Data").Value
                End If

                If cboProcedimentoAberturaProposta.ListIndex = -1 Then
                    cboProcedimentoAberturaProposta.ListIndex = 0
                    mskDtAtaAbertura.Text = dtAtaLista
                End If

                If cboProcedimentoJulgamentoDocumentos.ListIndex = -1 Then
                    cboProcedimentoJulgamentoDocumentos.ListIndex = 0
                    mskDtAtaJulgamentoDocumentos.Text = dtAtaLista
                End If

                If cboFL_JULG_ATAABERTURAHABILITACAO.ListIndex = -1 Then
                    cboFL_JULG_ATAABERTURAHABILITACAO.ListIndex = 0
                    mskDT_JULG_ATAABERTURAHABILITACAO.Text = dtAtaLista
                End If

                If cboFL_JULG_ATAJULGHABILITACAO.ListIndex = -1 Then
                    cboFL_JULG_ATAJULGHABILITACAO.ListIndex = 0
                    mskDT_JULG_ATAJULGHABILITACAO.Text = dtAtaLista
                End If

                ' Proposal opening and judgment fields are defaulted only when the process has
                ' proposals. Otherwise they stay unselected for the user to decide.
                If cboFL_JULG_ATAABERTURAPROPOSTA.ListIndex = -1 And glfProcesso.TemProposta Then
                    cboFL_JULG_ATAABERTURAPROPOSTA.ListIndex = 0
                    mskDT_JULG_ATAABERTURAPROPOSTA.Text = dtAtaJulgamento
                End If

                If cboFL_JULG_ATAJULGAMENTOPROPOSTA.ListIndex = -1 And glfProcesso.TemProposta Then
                    cboFL_JULG_ATAJULGAMENTOPROPOSTA.ListIndex = 0
                    mskDT_JULG_ATAJULGAMENTOPROPOSTA.Text = dtAtaJulgamento
                End If

                If cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ListIndex = -1 And glfProcesso.TemProposta Then
                    cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ListIndex = 0
                    mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Text = dtAtaJulgamento
                End If

                If cboProcedimentoAberturaProposta.ListIndex = -1 Then
                    cboProcedimentoAberturaProposta.ListIndex = 0
                    mskDtAtaAbertura.Text = dtAtaJulgamento
                End If

                If cboProcedimentoJulgamentoDocumentos.ListIndex = -1 Then
                    cboProcedimentoJulgamentoDocumentos.ListIndex = 0
                    mskDtAtaJulgamentoDocumentos.Text = dtAtaJulgamento
                End If

                If cboExisteQuadroComparativo.ListIndex = -1 Then
                    cboExisteQuadroComparativo.ListIndex = 0
                End If

                If cboHouveAtaSessaoPublica.ListIndex = -1 Then
                    cboHouveAtaSessaoPublica.ListIndex = 0
                End If
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        Finally
            ' Closes the recordset on every exit path, including the early Exit Sub returns inside
            ' the Try block.
            If Not IsNothing(rs) Then rs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the original-bidding-type combo with the ID and description of the process types whose
    ''' tpProcesso is in the fixed list below.
    ''' </summary>
    Private Sub subCarregaComboTipoProcessoLicitacaoOriginal()
        Dim strSQL As String = Nothing
        Dim blnIncluiVazio As Boolean = Nothing
        Try
            strSQL = "SELECT ID"
            strSQL += "     , dsTpProcesso"
            strSQL += "  FROM TipoProcesso"
            strSQL += " WHERE tpProcesso IN (10, 20, 30, 41, 42, 43, 48)"

            ' An empty first entry is offered everywhere except when the prefeitura is in SP,
            ' where a type must be chosen from the list.
            blnIncluiVazio = (glbPrefeitura.UF <> Global.[AS].Comum.enuUF.SP)

            Call sugCarregaComboSQL(cboTipoLicitacaoOriginal, strSQL, "ID", "dsTpProcesso", blnIncluiVazio)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks until the form captioned "Órgão Gerenciador de Processo de Carona" is no longer found
    ''' in the open-form scan. It keeps the UI alive while waiting.
    ''' </summary>
    Private Sub subAguardaEncerramentoCadastroRepresentante()
        Dim i As Integer = Nothing
        Dim blnAguardar As Boolean = Nothing
        Try
            blnAguardar = False
            ' Each pass scans the open forms again and repeats while the flag left by the scan is
            ' True.
            Do
                For i = 0 To VisualBasic6_Support.Forms6.Count - 1
                    blnAguardar = VisualBasic6_Support.Forms6(i).Caption = "Órgão Gerenciador de Processo de Carona"
                    If blnAguardar = True Then
                        ' DoEvents6 lets the other form process its messages and close, and the 20
                        ' ms sleep keeps the loop from spinning the CPU.
                        VB6Methods.DoEvents6()
                        Thread.Sleep(20)
                    End If
                Next
            Loop While blnAguardar

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try
    End Sub

	''' <summary>
	''' Returns "number/year" of another process in the same year that already uses the typed
	''' adhesion number, or an empty string when there is none. For example, NR_PROCESSO 45 gives
	''' "45/" followed by that row's DT_ANO_PROCESSO.
	''' </summary>
	Private Function funValidaNrAdesaoRepetido() As String

        Dim strNrProcesso As String = String.Empty
        Dim clsCont As New SULibrary.clsContainer

		Try


            ' An empty mask means no adhesion number to check, so no query runs.
            If String.IsNullOrEmpty(mskNR_ADESAO.Text) Then
                Return String.Empty
            End If

            strNrProcesso = "SELECT NR_PROCESSO,DT_ANO_PROCESSO "
            strNrProcesso = strNrProcesso & " FROM PROCESSOLICITATORIO_COMPLEMENTO "
            strNrProcesso = strNrProcesso & " WHERE DT_ANO_PROCESSO = " & CStr(glfProcesso.DtAnoProcesso)
            ' CLng converts the typed text to a number; text that is not numeric throws, and the
            ' Catch block then reports it and returns empty. The current process is excluded so
            ' that its own number never counts as a repeat.
            strNrProcesso = strNrProcesso & " AND NR_ADESAO = " & CStr(CLng(mskNR_ADESAO.Text))
            strNrProcesso = strNrProcesso & "  AND NR_PROCESSO <> " & CStr(glfProcesso.NrProcesso)

            clsCont.LoadFromSQL(strNrProcesso, Nothing, 0, False)
            clsCont.MoveFirst()
			If Not clsCont.EOF Then
				' Only the first matching row is reported, even if several processes share the
				' adhesion number.
				Return clsCont.FieldByName("NR_PROCESSO").AsInteger & "/" &
						clsCont.FieldByName("DT_ANO_PROCESSO").AsInteger
			Else
                Return String.Empty
            End If

		Catch ex As Exception
			' On any error the message is shown and an empty string is returned, which reads the
			' same as "no repeat found".
			Call supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
            Return String.Empty
		Finally
            clsCont = Nothing
		End Try

	End Function

	''' <summary>
	''' Suggests the index for the "other managing unit exists" combo. It returns 0 when the process
	''' has a positive qtdeUGTCE count, and 1 when the count is zero, no row is found or the query
	''' fails.
	''' </summary>
	Private Function funSugereExisteOutroOrgao() As Short
		Dim clsCont As New SULibrary.clsContainer
		Dim strSQL As String

		Try
			strSQL = " SELECT "
			' The count expression comes from fugMontaSQLQtdeUGTCE with the PL alias, and it must
			' yield a column named qtdeUGTCE for the FieldByName read below.
			strSQL += modCamposTCE.fugMontaSQLQtdeUGTCE("PL")
			strSQL += " FROM PROCESSOLICITATORIO PL "
			strSQL += " WHERE ( "
			strSQL = strSQL & "     PL.DTANOPROCESSO = " & CStr(glfProcesso.DtAnoProcesso)
			strSQL = strSQL & "     AND PL.NRPROCESSO =  " & CStr(glfProcesso.NrProcesso)
			strSQL = strSQL & "     AND PL.CDTIPOPROCESSO = " & CStr(glfProcesso.cdTipoProcesso)
			strSQL += "     ) "

			clsCont.LoadFromSQL(strSQL, Nothing, 0, False)

			If Not clsCont.EOF Then
				If clsCont.FieldByName("qtdeUGTCE").AsInteger > 0 Then
					Return 0
				End If
			End If

			Return 1

		Catch ex As Exception
			Call supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
			Return 1
		Finally
			clsCont = Nothing
		End Try
	End Function

	''' <summary>
	''' Calls subRetornaMensagemUnidadesGestoraOrgao when the user picked index 1 on the combo while
	''' the stored count of managing units says index 0.
	''' </summary>
	Private Sub subValidaExisteOutroOrgao()
		' AndAlso keeps the database query from running unless the combo is at index 1.
		If cboFL_EXISTE_OUTROORGAO.ListIndex = 1 AndAlso
		funSugereExisteOutroOrgao() = 0 Then

			subRetornaMensagemUnidadesGestoraOrgao()

		End If
	End Sub




#End Region

End Class
