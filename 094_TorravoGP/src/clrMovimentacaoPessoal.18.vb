' Builds rows of a personnel-movement listing for one registration and contract pair from three
' history tables: variable movements, transfers and employment-link periods. Each selector builds
' its query in the shared glbSQL, opens it forward-only into snpWk, and appends one element to the
' shared locMovimentos array per accepted row. campo1 carries a type code ("18", "8" or "15"), and
' each row is also written out through gravaMovimentosTabTemp. LocDataInicio and LocDataFim must
' be set, and snpRelato positioned on the employee, before any call. Since glbSQL, snpWk and the
' array are shared, the selectors must run one after another, never interleaved.
#Region "Imports"

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SUControls

#End Region

Partial Public Class clrMovimentacaoPessoal
	Inherits SUControlador

#Region "Variáveis Locais"
	
#End Region

#Region "Seleciona Movimentações"

	''' <summary>
	''' CDec plus the invariant culture always gives a point as the decimal separator, whatever the
	''' machine locale, so 1234.5 is written as "1234.5" and not "1234,5", which would split the SQL
	''' value; a non-numeric argument makes CDec throw instead of producing text.
	''' </summary>
	Private Function funNumeroSQL(valor As Object) As String
		Return CDec(valor).ToString(System.Globalization.CultureInfo.InvariantCulture)
	End Function

	Private Function SelecionaMovtoVariavel(PMatricula As Object, PContrato As Object) As Short
		
		glbSQL = "Select * from MovimentoVariavel "
		glbSQL = glbSQL & " where cdmatricula =" & funNumeroSQL(PMatricula)
		glbSQL = glbSQL & " and sqContrato =" & funNumeroSQL(PContrato)
		
		' A row is dropped only when both conditions hold together: sqIntegracao is 8888 or 9999
		' and tpCalculo is 8; either condition alone keeps the row.
		glbSQL = glbSQL & " and not ((sqIntegracao = 8888 or sqIntegracao = 9999) and tpCalculo = 8)"
		
		glbSQL = glbSQL & " and DtCompetencia"
		' Dates go into the SQL as #-delimited literals in month/day/year order, so 03/04 is read
		' as March 4 whatever the locale; both bounds are inclusive.
		glbSQL = glbSQL & " Between #" & Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
		glbSQL = glbSQL & "# AND #" & Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
		
		If optSeleciona1.Value Then
			glbSQL = glbSQL & " and ("
			Dim Tam As Short
			' Scanning starts at index 1, so element 0 of LocVerbas1 never contributes, and blank
			' entries are skipped.
			For Tam = 1 To UBound6(LocVerbas1, 1)
				If Trim(LocVerbas1(Tam).campo1) <> "" Then
					glbSQL = glbSQL & " cdVerba = " & funNumeroSQL(LocVerbas1(Tam).campo1) & " or "
				End If
			Next Tam
			' Cuts the trailing " or " (four characters) and closes the group, e.g. " and (
			' cdVerba = 10 or  cdVerba = 20 or " becomes " and ( cdVerba = 10 or  cdVerba = 20 )".
			glbSQL = Mid$(glbSQL, 1, Len6(glbSQL) - 4) & ")"
		End If
		
		glbSQL = glbSQL & " order by tpCalculo,cdVerba"
		
		' Starts as False so a failed open or an empty result returns False; any appended row
		' turns it to True (stored as the Short return).
		SelecionaMovtoVariavel = False
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpWk) Then Exit Function
        Do While Not snpWk.EOF
            ' ReDim Preserve keeps the rows already appended by other selectors; the new row is
            ' always the element at UBound6, which the following lines fill.
            ReDim Preserve locMovimentos(UBound6(locMovimentos, 1) + 1)
            locMovimentos(UBound6(locMovimentos, 1)).campo1 = "18" 'Movimentações Variáveis
            ' The registration comes from snpRelato rather than snpWk, masked and joined to the
            ' contract, e.g. 1234567 with contract 1 gives "123456-7/1".
            locMovimentos(UBound6(locMovimentos, 1)).campo2 = Format6(snpRelato("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelato("sqContrato").Value
            locMovimentos(UBound6(locMovimentos, 1)).campo5 = " "
            locMovimentos(UBound6(locMovimentos, 1)).campo6 = " "
            locMovimentos(UBound6(locMovimentos, 1)).campo7 = " "
            locMovimentos(UBound6(locMovimentos, 1)).campo8 = "Movto Variável"
            ' Verba code is zero-padded to four digits, e.g. 45 becomes "0045-", followed by the
            ' text Procuraverba returns.
            locMovimentos(UBound6(locMovimentos, 1)).campo9 = Format6(snpWk("cdVerba").Value, "0000", 0, 0) & "-" & Procuraverba(snpWk("cdVerba").Value, "A")
            ' glbParametro is reset to 12 spaces each row so the amount placed by supMontaLinha
            ' never mixes with the previous row's value.
            glbParametro = Space(12)
            supMontaLinha(glbParametro, funFormataValor(snpWk("vlMovimento").Value, 2), 12, "D", 1)
            ' The calculation-type description is truncated to 12 characters, then a space and the
            ' 12-character amount, so campo10 keeps a fixed layout.
            locMovimentos(UBound6(locMovimentos, 1)).campo10 = Mid$(BuscaDescricao("TipoCalculo", snpWk("tpCalculo").Value, "cdTipoCalculo", "dsTipoCalculo", ""), 1, 12) & " " & glbParametro
            ' campo3, campo4 and campo11 to campo21 are not set here, so the new element's default
            ' values are what get written.
            gravaMovimentosTabTemp(locMovimentos(UBound6(locMovimentos, 1)).campo1, locMovimentos(UBound6(locMovimentos, 1)).campo2,
                                   locMovimentos(UBound6(locMovimentos, 1)).campo3, locMovimentos(UBound6(locMovimentos, 1)).campo4,
                                   locMovimentos(UBound6(locMovimentos, 1)).campo5, locMovimentos(UBound6(locMovimentos, 1)).campo6,
                                   locMovimentos(UBound6(locMovimentos, 1)).campo7, locMovimentos(UBound6(locMovimentos, 1)).campo8,
                                   locMovimentos(UBound6(locMovimentos, 1)).campo9, locMovimentos(UBound6(locMovimentos, 1)).campo10,
                                   locMovimentos(UBound6(locMovimentos, 1)).campo11, locMovimentos(UBound6(locMovimentos, 1)).campo12,
                                   locMovimentos(UBound6(locMovimentos, 1)).campo13, locMovimentos(UBound6(locMovimentos, 1)).campo14,
                                   locMovimentos(UBound6(locMovimentos, 1)).campo15, locMovimentos(UBound6(locMovimentos, 1)).campo16,
                                   locMovimentos(UBound6(locMovimentos, 1)).campo17, locMovimentos(UBound6(locMovimentos, 1)).campo18,
                                   locMovimentos(UBound6(locMovimentos, 1)).campo19, locMovimentos(UBound6(locMovimentos, 1)).campo20,
                                   locMovimentos(UBound6(locMovimentos, 1)).campo21)
            SelecionaMovtoVariavel = True
            snpWk.MoveNext()
        Loop
        snpWk.Close()
	End Function

    Private Function SelecionaTransferencias(PMatricula As Object, PContrato As Object) As Short

        glbSQL = "Select * from HistoricoLotacao "
        glbSQL = glbSQL & " where cdmatricula =" & funNumeroSQL(PMatricula)
        glbSQL = glbSQL & " and sqContrato =" & funNumeroSQL(PContrato)

        glbSQL = glbSQL & " and HistoricoLotacao.DtTransferencia"
        glbSQL = glbSQL & " Between #" & Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"

        ' Rows come out in inTransferencia order, which is the order they are appended.
        glbSQL = glbSQL & " order by inTransferencia"

        SelecionaTransferencias = False
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpWk) Then Exit Function
        Do While Not snpWk.EOF
            ReDim Preserve locMovimentos(UBound6(locMovimentos, 1) + 1)
            locMovimentos(UBound6(locMovimentos, 1)).campo1 = "8" 'Transferencias
            locMovimentos(UBound6(locMovimentos, 1)).campo2 = Format6(snpRelato("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelato("sqContrato").Value
            ' campo3 holds the transfer date; campo4 to campo7 are filled with a single space.
            locMovimentos(UBound6(locMovimentos, 1)).campo3 = snpWk("DtTransferencia").Value
            locMovimentos(UBound6(locMovimentos, 1)).campo4 = " "
            locMovimentos(UBound6(locMovimentos, 1)).campo5 = " "
            locMovimentos(UBound6(locMovimentos, 1)).campo6 = " "
            locMovimentos(UBound6(locMovimentos, 1)).campo7 = " "
            ' "L" shows origin in campo9 from the history row and destination in campo10 from the
            ' employee's current local on snpRelato.
            If snpWk("tpTransferencia").Value = "L" Then
                locMovimentos(UBound6(locMovimentos, 1)).campo8 = "Transferência Local"
                locMovimentos(UBound6(locMovimentos, 1)).campo9 = "De=> " & Format6(snpWk("cdLocalTransf").Value, "000", 0, 0) & "-" & ProcuraLocal(snpWk("cdLocalTransf").Value)
                locMovimentos(UBound6(locMovimentos, 1)).campo10 = "Para=> " & Format6(snpRelato("cdlocal").Value, "000", 0, 0) & "-" & ProcuraLocal(snpRelato("cdlocal").Value)
            ElseIf snpWk("tpTransferencia").Value = "E" Then
                locMovimentos(UBound6(locMovimentos, 1)).campo8 = "Transferência Empresa"
                locMovimentos(UBound6(locMovimentos, 1)).campo10 = "Para=> " & Format6(snpWk("CdEmpresaTransf").Value, "000", 0, 0) & "-" & BuscaDescricao("RolEmpresas", snpWk("CdEmpresaTransf").Value, "CdEmpresa", "NaEmpresa", "")
            Else
                locMovimentos(UBound6(locMovimentos, 1)).campo8 = "Transferência Filial"
                locMovimentos(UBound6(locMovimentos, 1)).campo10 = "Para=> " & Format6(snpWk("CdFilialTransf").Value, "000", 0, 0) & "-" & LeituraFilial(snpWk("CdFilialTransf").Value)
            End If
            gravaMovimentosTabTemp(locMovimentos(UBound6(locMovimentos, 1)).campo1, locMovimentos(UBound6(locMovimentos, 1)).campo2,
                                    locMovimentos(UBound6(locMovimentos, 1)).campo3, locMovimentos(UBound6(locMovimentos, 1)).campo4,
                                    locMovimentos(UBound6(locMovimentos, 1)).campo5, locMovimentos(UBound6(locMovimentos, 1)).campo6,
                                    locMovimentos(UBound6(locMovimentos, 1)).campo7, locMovimentos(UBound6(locMovimentos, 1)).campo8,
                                    locMovimentos(UBound6(locMovimentos, 1)).campo9, locMovimentos(UBound6(locMovimentos, 1)).campo10,
                                    locMovimentos(UBound6(locMovimentos, 1)).campo11, locMovimentos(UBound6(locMovimentos, 1)).campo12,
                                    locMovimentos(UBound6(locMovimentos, 1)).campo13, locMovimentos(UBound6(locMovimentos, 1)).campo14,
                                    locMovimentos(UBound6(locMovimentos, 1)).campo15, locMovimentos(UBound6(locMovimentos, 1)).campo16,
                                    locMovimentos(UBound6(locMovimentos, 1)).campo17, locMovimentos(UBound6(locMovimentos, 1)).campo18,
                                    locMovimentos(UBound6(locMovimentos, 1)).campo19, locMovimentos(UBound6(locMovimentos, 1)).campo20,
                                    locMovimentos(UBound6(locMovimentos, 1)).campo21)
            snpWk.MoveNext()
            ' Setting the result after MoveNext is harmless: it is still inside the loop, so it
            ' runs once per written row.
            SelecionaTransferencias = True
        Loop
        snpWk.Close()
    End Function

    Private Function SelecionaVinculo(PMatricula As Object, PContrato As Object) As Short

        SelecionaVinculo = False

        ' No date filter in the SQL: each period's end depends on the next record's start, so
        ' every record must be read even when outside the window.
        glbSQL = "Select * from HistoricoVinculo"
        glbSQL = glbSQL & " where cdMatricula =" & funNumeroSQL(PMatricula)
        glbSQL = glbSQL & " and sqContrato =" & funNumeroSQL(PContrato)

        glbSQL = glbSQL & " order by dtInicio"

        ' Not of a True result is 0, so the comparison with 0 makes this block run only when the
        ' recordset opened; on failure the function returns False without touching snpWk.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpWk)) = 0 Then
            'Primeiro Registro é o registro onde  o contrato se torna vigente
            glbItemSelect = LocDataInicio.ToString()
            Do While Not snpWk.EOF
                ' Dates compared as "yyyy/mm/dd" strings sort the same as chronologically, e.g.
                ' "2023/11/05" < "2024/02/01"; only periods starting inside the window are listed.
                If Format6(snpWk("dtInicio").Value, "yyyy/mm/dd", 0, 0) >= Format6(LocDataInicio, "yyyy/mm/dd", 0, 0) And Format6(snpWk("dtInicio").Value, "yyyy/mm/dd", 0, 0) <= Format6(LocDataFim, "yyyy/mm/dd", 0, 0) Then
                    ReDim Preserve locMovimentos(UBound6(locMovimentos, 1) + 1)
                    locMovimentos(UBound6(locMovimentos, 1)).campo1 = "15" 'Vinculos
                    locMovimentos(UBound6(locMovimentos, 1)).campo2 = Format6(snpRelato("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelato("sqContrato").Value
                    locMovimentos(UBound6(locMovimentos, 1)).campo3 = snpWk("dtInicio").Value
                    locMovimentos(UBound6(locMovimentos, 1)).campo9 = Format6(snpWk("cdVinculoEmpregaticio").Value, "000", 0, 0) & "-" & ProcuraVinculoEmpregaticio(snpWk("cdVinculoEmpregaticio").Value)
                    ' Advancing here lets the loop peek at the next start date; the Else branch
                    ' advances for skipped rows, so each iteration moves exactly one record.
                    snpWk.MoveNext()
                    If Not snpWk.EOF Then
                        ' The period ends the day before the next one starts, e.g. next start
                        ' 2024-03-10 gives an end of 2024-03-09, even when that next record lies
                        ' outside the window.
                        glbItemSelect = DateAdd6("d", -1, snpWk("dtInicio").Value)
                    Else
                        ' The last record ends one month after glbDtRef minus a day; with glbDtRef
                        ' 2024-02-01 that is 2024-03-01 minus one day, 2024-02-29.
                        glbItemSelect = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                    End If
                    locMovimentos(UBound6(locMovimentos, 1)).campo4 = glbItemSelect
                    ' funAnosMesesDias works on campo3 and campo4; the three supRetiraRetorno
                    ' calls then take its results in sequence into campo5, campo6 and campo7, so
                    ' their order matters.
                    glbItemSelect = funAnosMesesDias(locMovimentos(UBound6(locMovimentos, 1)).campo3, locMovimentos(UBound6(locMovimentos, 1)).campo4)
                    locMovimentos(UBound6(locMovimentos, 1)).campo5 = supRetiraRetorno()
                    locMovimentos(UBound6(locMovimentos, 1)).campo6 = supRetiraRetorno()
                    locMovimentos(UBound6(locMovimentos, 1)).campo7 = supRetiraRetorno()
                    locMovimentos(UBound6(locMovimentos, 1)).campo8 = "Vínculo"
                    gravaMovimentosTabTemp(locMovimentos(UBound6(locMovimentos, 1)).campo1, locMovimentos(UBound6(locMovimentos, 1)).campo2,
                                           locMovimentos(UBound6(locMovimentos, 1)).campo3, locMovimentos(UBound6(locMovimentos, 1)).campo4,
                                           locMovimentos(UBound6(locMovimentos, 1)).campo5, locMovimentos(UBound6(locMovimentos, 1)).campo6,
                                           locMovimentos(UBound6(locMovimentos, 1)).campo7, locMovimentos(UBound6(locMovimentos, 1)).campo8,
                                           locMovimentos(UBound6(locMovimentos, 1)).campo9, locMovimentos(UBound6(locMovimentos, 1)).campo10,
                                           locMovimentos(UBound6(locMovimentos, 1)).campo11, locMovimentos(UBound6(locMovimentos, 1)).campo12,
                                           locMovimentos(UBound6(locMovimentos, 1)).campo13, locMovimentos(UBound6(locMovimentos, 1)).campo14,
                                           locMovimentos(UBound6(locMovimentos, 1)).campo15, locMovimentos(UBound6(locMovimentos, 1)).campo16,
                                           locMovimentos(UBound6(locMovimentos, 1)).campo17, locMovimentos(UBound6(locMovimentos, 1)).campo18,
                                           locMovimentos(UBound6(locMovimentos, 1)).campo19, locMovimentos(UBound6(locMovimentos, 1)).campo20,
                                           locMovimentos(UBound6(locMovimentos, 1)).campo21)
                    SelecionaVinculo = True
                Else
                    snpWk.MoveNext()
                End If
            Loop
            ' Close runs only inside the success block, matching the only path on which snpWk was
            ' opened here.
            snpWk.Close()
        End If
    End Function

#End Region

End Class
