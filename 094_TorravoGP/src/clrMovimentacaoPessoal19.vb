' Builds report lines from the time-band movements of one registration and contract.
' SelecionaMovtoFxaTempo queries the history rows whose movement overlaps LocDataInicio to
' LocDataFim, limited to the bands selected in lstFaixaTempo. It then filters each row by status
' checkbox and month range and hands accepted rows to SelecionaMovtoFxaTempo_AlimentaArray. That
' helper reads the current row straight from the shared recordset snpWk and the employee from
' snpRelato. It appends a record to locMovimentos and writes it to the temporary table through
' gravaMovimentosTabTemp, so it must only be called while the caller's loop sits on a row.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTEXT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrMovimentacaoPessoal
	Inherits SULibrary.SUControlador

    Public WithEvents chkAberto As SUControls.ISUCheckBox
    ''' <summary>
    ''' Month masks: the code prefixes their FormattedText with "01/" to get the first day of the
    ''' month, and each De/Ate pair bounds one status branch.
    ''' </summary>
    Public WithEvents mskdtDePagtoLiberado As SUControls.ISUMask
    Public WithEvents mskdtDeFechado As SUControls.ISUMask
    Public WithEvents mskdtAteFechado As SUControls.ISUMask
    Public WithEvents mskdtDeAberto As SUControls.ISUMask
    Public WithEvents mskdtAteAberto As SUControls.ISUMask
    Public WithEvents mskdtDeSuspenso As SUControls.ISUMask
    Public WithEvents mskdtAteSuspenso As SUControls.ISUMask
    ''' <summary>
    ''' The first five characters of each item are read as the band code for the SQL filter.
    ''' </summary>
    Public WithEvents lstFaixaTempo As SUControls.ISUListBox
	
    '- Esta rotina indica (-1) se existem movimentos de faixa tempo para a matricula/contrato
	Private Function SelecionaMovtoFxaTempo(ByVal PMatricula As Object, ByVal PContrato As Object) As Short
        Dim locSqcondicao As String
        Dim locCampo10 As String
        Dim locPeriodos As Short
		Dim locOpcao As Short
		Dim locContRegistros As Short
		Dim locI As Short
		
		locSqcondicao = ""
		' Stays 0 unless the helper accepts a row, which sets it to -1 through its ByRef argument.
		SelecionaMovtoFxaTempo = 0
		
		'- Monta a Pesquisa com todos os dados
        glbSQL = "Select HistoricoFaixaTempo.* from HistoricoFaixaTempo, MovimentoFaixaTempo"
		glbSQL = glbSQL & " where HistoricoFaixaTempo.cdMatricula =" & Val(PMatricula & "")
		glbSQL = glbSQL & " and HistoricoFaixaTempo.sqContrato =" & Val(PContrato & "")
        ' These two conditions keep movements that overlap the period LocDataInicio to LocDataFim,
        ' and a movement with a null end date counts as still open.
        glbSQL = glbSQL & " and (MovimentoFaixaTempo.dtInicioMovto <= #" & Format6(LocDataFim, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & " and (MovimentoFaixaTempo.dtFimMovto is null or MovimentoFaixaTempo.dtFimMovto >= #" & Format6(LocDataInicio, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & " and MovimentoFaixaTempo.cdMatricula =" & Val(PMatricula & "")
        glbSQL = glbSQL & " and MovimentoFaixaTempo.sqContrato =" & Val(PContrato & "")
		
		'Verifica se foram selecionadas alguma faixa para impressão
		glbSQL = glbSQL & " and HistoricoFaixaTempo.cdFaixa = MovimentoFaixaTempo.cdFaixa"
        ' An item selected in the list opens one OR group. If none is selected, no band filter is
        ' added and every band is returned.
        If lstFaixaTempo.ListCount > 0 Then
			For locI = 0 To lstFaixaTempo.ListCount - 1
				If lstFaixaTempo.Selected(locI) Then
					glbSQL = glbSQL & " and ("
					Exit For
				End If
			Next 
            For locI = 0 To lstFaixaTempo.ListCount - 1
                If lstFaixaTempo.Selected(locI) Then
                    glbSQL = glbSQL & " HistoricoFaixaTempo.cdFaixa =" & Val(Mid(lstFaixaTempo.List(locI), 1, 5)) & " or"
                End If
            Next
            If VB.Right(glbSQL, 3) = " or" Then
                ' Cutting two characters drops "or" but keeps its space, so "... =3 or
                ' HistoricoFaixaTempo.cdFaixa =7 or" ends as "... =7 )".
                glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 2) & ")"
            End If
        End If

        glbSQL = glbSQL & " order by dtInicioPgto"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWk) = True Then
            ' Total row count, which the helper compares with the running row number to find the
            ' last row.
            locPeriodos = snpWk.RecordCount
            Do While Not snpWk.EOF

                ' Reset for each row. A value set in the payment branch carries into the later
                ' branches of the same row.
                locOpcao = 0
                ' 1-based position of the current row in the recordset.
                locContRegistros = locContRegistros + 1
                'Trata as opções do formulário
                If chkLiberadoPgto.Value = System.Windows.Forms.CheckState.Checked AndAlso (snpWk.Item("INSITUACAO").Value = "C" Or (snpWk.Item("INSITUACAO").Value = "F" And IsDate6(snpWk.Item("dtInicioPgto").Value))) Then
                    ' When the De month is blank or invalid, the row is accepted without a date
                    ' check. One row can pass several branches, e.g. an F row with a payment start
                    ' date is listed here and again as closed, each time as a separate record.
                    If IsDate6("01/" & mskdtDePagtoLiberado.FormattedText) Then
                        If IsDate6(snpWk.Item("dtInicioPgto").Value) Then
                            ' Dates are compared as yyyy/mm/dd strings so text order matches date
                            ' order. The upper bound is the first day of the month after the Ate
                            ' month minus one day, i.e. that month's last day. A blank Ate month
                            ' leaves the range open.
                            If Format6(snpWk.Item("dtInicioPgto").Value, "yyyy/mm/dd") >= Format6("01/" & mskdtDePagtoLiberado.FormattedText, "yyyy/mm/dd") _
                                AndAlso (Not IsDate6("01/" & mskdtAtePagtoLiberado.FormattedText) OrElse Format6(snpWk.Item("dtInicioPgto").Value, "yyyy/mm/dd") <= Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskdtAtePagtoLiberado.FormattedText)), "yyyy/mm/dd")) Then

                                locCampo10 = "Início Pagto: " & snpWk.Item("dtInicioPgto").Value
                                ' Combo index 0, 1 and 2 map to options 1, 2 and 3. Any other
                                ' index leaves 0, which the helper treats like option 1 and
                                ' accepts.
                                If cboPeriodosFaixa.ListIndex = 0 Then
                                    locOpcao = 1
                                ElseIf cboPeriodosFaixa.ListIndex = 1 Then
                                    locOpcao = 2
                                ElseIf cboPeriodosFaixa.ListIndex = 2 Then
                                    locOpcao = 3
                                End If
                                SelecionaMovtoFxaTempo_AlimentaArray(locOpcao, locPeriodos, locContRegistros, locCampo10, SelecionaMovtoFxaTempo)
                            End If
                        End If
                    Else
                        locCampo10 = "Início Pagto: " & snpWk.Item("dtInicioPgto").Value
                        SelecionaMovtoFxaTempo_AlimentaArray(locOpcao, locPeriodos, locContRegistros, locCampo10, SelecionaMovtoFxaTempo)
                    End If
                End If

                ' Closed rows are filtered on dtFechamento. Unlike the payment branch, both the De
                ' and Ate months bound the range.
                If chkFechadoSemPort.Value = System.Windows.Forms.CheckState.Checked AndAlso snpWk.Item("INSITUACAO").Value = "F" Then
                    If IsDate6("01/" & mskdtDeFechado.FormattedText) Then
                        If IsDate6(snpWk.Item("dtFechamento").Value) Then
                            If Format6(snpWk.Item("dtFechamento").Value, "yyyy/mm/dd") >= Format6("01/" & mskdtDeFechado.FormattedText, "yyyy/mm/dd") And Format6(snpWk.Item("dtFechamento").Value, "yyyy/mm/dd") <= Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskdtAteFechado.FormattedText)), "yyyy/mm/dd") Then
                                locCampo10 = "Fechamento: " & snpWk.Item("dtFechamento").Value
                                SelecionaMovtoFxaTempo_AlimentaArray(locOpcao, locPeriodos, locContRegistros, locCampo10, SelecionaMovtoFxaTempo)
                            End If
                        End If
                    Else
                        locCampo10 = "Fechamento: " & snpWk.Item("dtFechamento").Value
                        SelecionaMovtoFxaTempo_AlimentaArray(locOpcao, locPeriodos, locContRegistros, locCampo10, SelecionaMovtoFxaTempo)
                    End If
                End If

                ' Open rows are also ranged on dtFechamento.
                If chkAberto.Value = System.Windows.Forms.CheckState.Checked AndAlso snpWk.Item("INSITUACAO").Value = "A" Then
                    If IsDate6("01/" & mskdtDeAberto.FormattedText) Then
                        If IsDate6(snpWk.Item("dtFechamento").Value) Then
                            If Format6(snpWk.Item("dtFechamento").Value, "yyyy/mm/dd") >= Format6("01/" & mskdtDeAberto.FormattedText, "yyyy/mm/dd") And Format6(snpWk.Item("dtFechamento").Value, "yyyy/mm/dd") <= Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskdtAteAberto.FormattedText)), "yyyy/mm/dd") Then
                                locCampo10 = "Fechamento: " & snpWk.Item("dtFechamento").Value
                                SelecionaMovtoFxaTempo_AlimentaArray(locOpcao, locPeriodos, locContRegistros, locCampo10, SelecionaMovtoFxaTempo)
                            End If
                        End If
                    Else
                        locCampo10 = "Fechamento: " & snpWk.Item("dtFechamento").Value
                        SelecionaMovtoFxaTempo_AlimentaArray(locOpcao, locPeriodos, locContRegistros, locCampo10, SelecionaMovtoFxaTempo)
                    End If
                End If

                ' Lost or suspended rows (P or S) are ranged on dtInicioSuspensao.
                If chkPerdido.Value = System.Windows.Forms.CheckState.Checked AndAlso (snpWk.Item("INSITUACAO").Value = "P" Or snpWk.Item("INSITUACAO").Value = "S") Then
                    If IsDate6("01/" & mskdtDeSuspenso.FormattedText) Then
                        If IsDate6(snpWk.Item("dtInicioSuspensao").Value) Then
                            If Format6(snpWk.Item("dtInicioSuspensao").Value, "yyyy/mm/dd") >= Format6("01/" & mskdtDeSuspenso.FormattedText, "yyyy/mm/dd") And Format6(snpWk.Item("dtInicioSuspensao").Value, "yyyy/mm/dd") <= Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskdtAteSuspenso.FormattedText)), "yyyy/mm/dd") Then
                                locCampo10 = "Data Suspens.: " & snpWk.Item("dtInicioSuspensao").Value
                                SelecionaMovtoFxaTempo_AlimentaArray(locOpcao, locPeriodos, locContRegistros, locCampo10, SelecionaMovtoFxaTempo)
                            End If
                        End If
                    Else
                        locCampo10 = "Data Suspens.: " & snpWk.Item("dtInicioSuspensao").Value
                        SelecionaMovtoFxaTempo_AlimentaArray(locOpcao, locPeriodos, locContRegistros, locCampo10, SelecionaMovtoFxaTempo)
                    End If
                End If
                snpWk.MoveNext()
            Loop
            snpWk.Close()
        End If
		
	End Function
	
	''' <summary>
	''' Appends one report record for the row snpWk is on, after applying the period option chosen
	''' for the payment branch.
	''' </summary>
	Private Sub SelecionaMovtoFxaTempo_AlimentaArray(ByVal locOpcao As Short, ByVal LocPeriodos As Short, ByVal LocNrPeriodo As Short, ByVal Loccampo10 As String, ByRef SelecionaMovtoFxaTempo As Short)
		
		On Error GoTo trata_erro
		
		' Option 2 keeps only the last row of the recordset: with 4 rows, only the call with row
		' number 4 passes.
		If locOpcao = 2 And LocPeriodos <> LocNrPeriodo Then
			Exit Sub
		End If
		
		' Option 3 keeps only rows whose payment start has the same month and year as the Ate
		' month of the payment filter.
		If locOpcao = 3 And Format6("01/" & mskdtAtePagtoLiberado.FormattedText, "mm/yyyy") <> Format6(snpWk.Item("dtInicioPgto").Value, "mm/yyyy") Then
			Exit Sub
		End If
		
		' Grows the array by one so the last element is the record being filled.
		ReDim Preserve locMovimentos(UBound6(locMovimentos) + 1)
		
		'- Trecho de código que inicializa os campos utilizados para impressão
		locMovimentos(UBound6(locMovimentos)).campo1 = "12"
		' Registration and contract come from snpRelato, the outer recordset, not from snpWk.
		locMovimentos(UBound6(locMovimentos)).campo2 = Format6(snpRelato.Item("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelato.Item("sqContrato").Value
		locMovimentos(UBound6(locMovimentos)).campo3 = CStr(snpWk.Item("dtInicioPeriodo").Value)
		locMovimentos(UBound6(locMovimentos)).campo4 = CStr(snpWk.Item("dtFimPeriodo").Value)
		' A period without an end date is measured up to the last day of the month of glbDtRef.
		If IsDate6(snpWk.Item("dtFimPeriodo").Value) Then
            glbItemSelect = funAnosMesesDias(snpWk.Item("dtInicioPeriodo").Value, snpWk.Item("dtFimPeriodo").Value)
        Else
            glbItemSelect = funAnosMesesDias(snpWk.Item("dtInicioPeriodo").Value, DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)))
        End If
        ' supRetiraRetorno takes no arguments, so these three calls rely on the glbItemSelect
        ' value set just above and must stay after it.
        locMovimentos(UBound6(locMovimentos)).campo5 = supRetiraRetorno()
		locMovimentos(UBound6(locMovimentos)).campo6 = supRetiraRetorno()
		locMovimentos(UBound6(locMovimentos)).campo7 = supRetiraRetorno()
		locMovimentos(UBound6(locMovimentos)).campo8 = "Movto Fxa Tempo"
		' The band code is padded to three digits, e.g. 5 gives "005-" followed by the description
		' read from FaixaTempo.
		locMovimentos(UBound6(locMovimentos)).campo9 = Format6(snpWk.Item("cdFaixa").Value, "000") & "-" & BuscaDescricao("FaixaTempo", CStr(snpWk.Item("cdFaixa").Value), "CdFaixa", "dsFaixa", "")
		locMovimentos(UBound6(locMovimentos)).campo10 = Loccampo10
        locMovimentos(UBound6(locMovimentos)).campo14 = snpWk.Item("INSITUACAO").Value
        ' Set before the write, so the caller reports a row found even if the write then fails
        ' into trata_erro.
        SelecionaMovtoFxaTempo = -1
        ' Fields this routine does not set (campo11 to campo13, campo15 to campo21) are passed
        ' with whatever the new element holds.
        gravaMovimentosTabTemp(locMovimentos(UBound6(locMovimentos)).campo1,
                                locMovimentos(UBound6(locMovimentos)).campo2,
                                locMovimentos(UBound6(locMovimentos)).campo3,
                                locMovimentos(UBound6(locMovimentos)).campo4,
                                locMovimentos(UBound6(locMovimentos)).campo5,
                                locMovimentos(UBound6(locMovimentos)).campo6,
                                locMovimentos(UBound6(locMovimentos)).campo7,
                                locMovimentos(UBound6(locMovimentos)).campo8,
                                locMovimentos(UBound6(locMovimentos)).campo9,
                                locMovimentos(UBound6(locMovimentos)).campo10,
                                locMovimentos(UBound6(locMovimentos)).campo11,
                                locMovimentos(UBound6(locMovimentos)).campo12,
                                locMovimentos(UBound6(locMovimentos)).campo13,
                                locMovimentos(UBound6(locMovimentos)).campo14,
                                locMovimentos(UBound6(locMovimentos)).campo15,
                                locMovimentos(UBound6(locMovimentos)).campo16,
                                locMovimentos(UBound6(locMovimentos)).campo17,
                                locMovimentos(UBound6(locMovimentos)).campo18,
                                locMovimentos(UBound6(locMovimentos)).campo19,
                                locMovimentos(UBound6(locMovimentos)).campo20,
                                locMovimentos(UBound6(locMovimentos)).campo21)
		Exit Sub
		
trata_erro:
		' The error goes to supTrataErro. The record may already be in locMovimentos, and the
		' return flag already -1.
		supTrataErro(Err(), Nothing)
		Exit Sub
		
	End Sub
	
End Class
