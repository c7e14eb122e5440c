' Imports one absence (afastamento) movement record for an employee. AlimentaTabela walks the
' field descriptors in TabTabelaDBArquivo and turns each value into an SQL literal according to
' its type code. It builds matching column and value lists for an INSERT into the table chosen in
' cboTabela. Along the way it checks the motive code, the start and end dates against the work
' scale, existing absences, the vacation schedule and closed calculation periods, writing one line
' per problem to the error file and counting it in glbTotalErros. Hard errors leave before the
' insert, while non-working-day warnings are logged and the record is still inserted; after a
' successful insert the history intervals are written and the employee's calculation for glbDtRef
' is deleted.
Option Strict Off
Option Explicit On

Imports GP
Imports Torravo.GP.modGPLIB
Imports GP.comGPLIB
Imports Torravo.GP.modComum
Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary


Partial Public Class clrImportacaoMvAfastamento
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Handles the record currently loaded in TabTabelaDBArquivo, reading the format controls
    ''' cboFormatoDataO, chkAno4Digitos, txtSeparadorCampo and txtinDelimitadorData. Every Exit Sub
    ''' after a logged error leaves this record out of the table. locProcessoCancelado is set only
    ''' when a query, the insert or the history write fails, not when a record is rejected by
    ''' validation.
    ''' </summary>
    Private Sub AlimentaTabela()

        ' Short counter, so the upper bound of TabTabelaDBArquivo must fit in the Short range.
        Dim intContador As Short

        ' Holds the SQL literal for the current field (number, #mm/dd/yyyy# date or quoted blank)
        ' that is appended to the values list after the type Select; being Object it takes
        ' whichever type each Case assigns.
        Dim locCampoData As Object
        Dim loctpRetorno As String
        ' locinicio and locfim keep the start and end date literals across loop iterations, so the
        ' motive and end-date checks can use the start date set by an earlier field.
        Dim locinicio As Object
        Dim locfim As Object
        Dim locUltimoInicio As Object
        Dim locfinal As Object

        Dim strDIA As String
        Dim strMES As String
        Dim strAno As String

        Dim strNmCampoAux As String
        Dim strAMDBarraAux As String
        Dim strMaskAux As String
        Dim strPosiDia As Short
        Dim strPosiMes As Short
        Dim strPosiAno As Short

        Dim locValores As String
        Dim locConteudo As String


        ' strConteudoLocData is the day-first date text of the current date field; the Inicio/Fim
        ' copies keep it for the range checks and for the history write after the loop.
        Dim strConteudoLocData As String
        Dim strConteudoLocDataFim As Object
        Dim strConteudoLocDataInicio As Object
        Dim strSituacaoDia As String
        Dim intEscalaCalculo As Integer
        Dim locSalva As String


        Dim snpFuncionario As VBLibrary.DAORecordset
        Dim cdFilial As Short

        Dim cdEscalaTrab As Short

        ' Sets the 1-based positions of day, month and year handed to PreparaDataImportacao; a
        ' zero position marks a part the format lacks. With chkAno4Digitos set the year takes four
        ' characters, so a part placed after it moves two places right: ADM puts the day at 5
        ' instead of 3. A format text not listed leaves every position at its default 0.
        Select Case cboFormatoDataO.Text
            Case "DMA"
                strMaskAux = "00/00/" & If(chkAno4Digitos.Value <> 0, "0000", "00")
                strPosiDia = 1
                strPosiMes = 3
                strPosiAno = 6

            ' In DAM the month follows the year, so its position depends on the year width: 7 with
            ' four digits, 5 with two.
            Case "DAM"
                strMaskAux = "00/" & If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00"
                strPosiDia = 1
                strPosiAno = 3
                strPosiMes = If(chkAno4Digitos.Value <> 0, 7, 5)

                'tratamento data M/D/A
            Case "MDA"
                strMaskAux = "00/00/" & If(chkAno4Digitos.Value <> 0, "0000", "00")
                strPosiMes = 1
                strPosiDia = 3
                strPosiAno = 6

            Case "MAD"
                strMaskAux = "00/" & If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00"
                strPosiMes = 1
                strPosiAno = 3
                strPosiDia = If(chkAno4Digitos.Value <> 0, 7, 5)

            Case "ADM"
                strMaskAux = If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00" & "/00"
                strPosiAno = 1
                strPosiDia = If(chkAno4Digitos.Value <> 0, 5, 3)
                strPosiMes = If(chkAno4Digitos.Value <> 0, 7, 5)

            Case "AMD"
                strMaskAux = If(chkAno4Digitos.Value <> 0, "0000", "00") & "/00" & "/00"
                strPosiAno = 1
                strPosiMes = If(chkAno4Digitos.Value <> 0, 5, 3)
                strPosiDia = If(chkAno4Digitos.Value <> 0, 7, 5)

                'Inclusão tratamento Data AM
            Case "AM"
                ' Year-month formats have no day, so strPosiDia is 0.
                strPosiAno = 1
                strPosiMes = If(chkAno4Digitos.Value <> 0, 5, 3)
                strPosiDia = 0

            Case "MA"
                strPosiMes = 1
                strPosiAno = 3
                strPosiDia = 0

                'Inclusão tratamento para data DM
            Case "DM"
                ' Day-month formats have no year, so strPosiAno is 0; it is still passed below as
                ' strPosiAno - 1, which gives -1.
                strMaskAux = "00/" & "00"
                strPosiDia = 1
                strPosiAno = 0
                strPosiMes = 3

            Case "MD"
                strMaskAux = "00/" & "00"
                strPosiMes = 1
                strPosiDia = 3
                strPosiAno = 0

        End Select
        'fim da trativa da data
        Try

            ' LoccdMatricula and locSqcontrato are shared with the validation helpers called
            ' below; zeroing them here means any field processed before cdMatricula or sqContrato
            ' sees 0 for them.
            locConteudo = ""
            strNmCampoAux = ""
            strAMDBarraAux = ""
            LocSqMovimento = 0

            LoccdMatricula = 0
            locSqcontrato = 0
            locSalva = ""
            ' locSQL starts as an open WHERE; only the cdmatricula and sqcontrato cases at
            ' FimAlimentaTabela complete it, the first without and the second with a leading
            ' "and", so cdMatricula must come before sqContrato in the layout for the query to be
            ' valid.
            locSQL = "Select * from HistoricoAfastamento where "


            ' Visits elements 1 through UBound (index intContador + 1). Each field name is added
            ' to strAMDBarraAux, and every path that does not leave the method adds exactly one
            ' value to locConteudo, which keeps the two comma lists aligned for the INSERT.
            For intContador = 0 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) - 1

                strNmCampoAux = TabTabelaDBArquivo(intContador + 1).nmCampo
                strAMDBarraAux = strAMDBarraAux & strNmCampoAux & ","


                ' An empty contract defaults to "01", so contract 1 is used and the later CShort
                ' and Val conversions receive a number.
                If TabTabelaDBArquivo(intContador + 1).dsConteudoCampo = "" AndAlso LCase(strNmCampoAux) = "sqcontrato" Then
                    TabTabelaDBArquivo(intContador + 1).dsConteudoCampo = "01"
                End If

                ' Blank content writes a type default (null for dates, a one-space string for text
                ' and memo, 0 otherwise) and jumps to FimAlimentaTabela, skipping conversion and
                ' every validation for that field.
                If Trim(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo) = "" Then
                    Select Case TabTabelaDBArquivo(intContador + 1).tpCampo
                        Case 8
                            locConteudo = locConteudo & "null,"
                        Case 10, 12
                            locConteudo = locConteudo & "' ',"
                        Case Else
                            locConteudo = locConteudo & "0,"
                    End Select
                    GoTo FimAlimentaTabela
                End If


                ' With a field separator in use and a start position above zero, the value is cut
                ' to inQtdadeBytes characters from inPosicaoInicial. If the content is shorter
                ' than start + length - 1, text types 10 and 12 are first padded with spaces on
                ' the right, and other types with zeros on the left. Example: numeric "12", start
                ' 1, length 4 becomes "0012"; text "AB", start 2, length 3 becomes "AB  ", then "B
                ' ".
                If Trim(txtSeparadorCampo.Text) <> "" Then
                    If CShort(TabTabelaDBArquivo(intContador + 1).inPosicaoInicial) > 0 Then
                        locValores = TabTabelaDBArquivo(intContador + 1).dsConteudoCampo
                        If VB6Methods.Len6(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo) < (CShort(TabTabelaDBArquivo(intContador + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(intContador + 1).inQtdadeBytes) - 1) Then
                            If TabTabelaDBArquivo(intContador + 1).tpCampo = 10 Or TabTabelaDBArquivo(intContador + 1).tpCampo = 12 Then
                                locValores = locValores & VB6Methods.String6((CShort(TabTabelaDBArquivo(intContador + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(intContador + 1).inQtdadeBytes) - 1) - VB6Methods.Len6(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo), " ")
                            Else
                                locValores = VB6Methods.String6((CShort(TabTabelaDBArquivo(intContador + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(intContador + 1).inQtdadeBytes) - 1) - VB6Methods.Len6(locValores), "0") & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo
                            End If
                        End If
                        TabTabelaDBArquivo(intContador + 1).dsConteudoCampo = Mid(locValores, CShort(TabTabelaDBArquivo(intContador + 1).inPosicaoInicial), CShort(TabTabelaDBArquivo(intContador + 1).inQtdadeBytes))
                    End If
                End If

                ' Text (10) is upper-cased and memo (12) keeps its case. Both double embedded
                ' single quotes so the literal stays well formed inside the statement: O'Neil as
                ' text becomes 'O''NEIL'. Both then skip the numeric and date handling.
                If TabTabelaDBArquivo(intContador + 1).tpCampo = 10 Or TabTabelaDBArquivo(intContador + 1).tpCampo = 12 Then

                    Select Case TabTabelaDBArquivo(intContador + 1).tpCampo

                        Case 10
                            locConteudo = locConteudo & "'" & Replace(UCase(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo), "'", "''") & "',"
                        Case 12
                            locConteudo = locConteudo & "'" & Replace(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, "'", "''") & "',"
                    End Select
                    GoTo FimAlimentaTabela
                End If

                ' Throughout this Select, a non-empty dsConteudoInformado takes precedence over
                ' the file value dsConteudoCampo.
                Select Case TabTabelaDBArquivo(intContador + 1).tpCampo

                    Case 3
                        ' The motive code is zero-padded to four digits and searched for in
                        ' locMotivoAfast, so "7" is looked up as "0007"; a position greater than
                        ' zero counts as a valid motive.
                        If LCase(strNmCampoAux) = "cdmotivoafastamento" Then
                            If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                                locAchouMotivoAfast = InStr(1, locMotivoAfast, VB6Methods.Format6(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado, "0000", 0, 0))
                            Else
                                locAchouMotivoAfast = InStr(1, locMotivoAfast, VB6Methods.Format6(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, "0000", 0, 0))
                            End If

                            If locAchouMotivoAfast > "0" Then
                                If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                                    ' LocMotivoAfastamento keeps the motive text for
                                    ' BuscaDescricao and the history write after the loop.
                                    ' VerificaMovAfast receives locinicio as left by earlier
                                    ' fields, so the date field must precede the motive field for
                                    ' that check to see the new start; any nonzero result ends the
                                    ' record.
                                    locCampoData = CShort(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado)
                                    LocMotivoAfastamento = TabTabelaDBArquivo(intContador + 1).dsConteudoInformado
                                Else
                                    locCampoData = CShort(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo)
                                    LocMotivoAfastamento = TabTabelaDBArquivo(intContador + 1).dsConteudoCampo
                                End If

                                If VerificaMovAfast(LoccdMatricula, locSqcontrato, locinicio, LocMotivoAfastamento) <> 0 Then
                                    ' Error line layout used by every validation message: record
                                    ' counter, 19 spaces, the translated field name padded with 25
                                    ' spaces and cut to 30 characters, 13 spaces, the raw field
                                    ' content, then the message.
                                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Movimento já informado para a matrícula " & LoccdMatricula & "!")
                                    glbTotalErros = glbTotalErros + 1
                                    Exit Sub
                                End If
                            Else
                                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Motivo Inválido!")
                                glbTotalErros = glbTotalErros + 1
                                Exit Sub
                            End If
                        Else
                            ' Other type-3 fields go through CShort, so non-numeric text or a
                            ' value outside -32768 to 32767 raises and is handled by the Catch.
                            If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                                locCampoData = CShort(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado)
                            Else
                                locCampoData = CShort(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo)
                            End If
                        End If

                    ' Types 4, 5 and 6 convert with CInt, CDec and CDbl; a failed conversion also
                    ' lands in the Catch.
                    Case 4
                        If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                            locCampoData = CInt(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado)
                        Else
                            locCampoData = CInt(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo)
                        End If

                    Case 5
                        If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                            locCampoData = CDec(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado)
                        Else
                            locCampoData = CDec(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo)
                        End If

                    Case 6
                        If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                            locCampoData = CDbl(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado)
                        Else
                            locCampoData = CDbl(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo)
                        End If

                    ' The separator in dsConteudoCampo decides the scale. With a comma, the value
                    ' is converted as is. With a period or colon, the integer part is joined to
                    ' the first two digits after it and divided by 100: "12.345" gives 1234/100 =
                    ' 12.34, and "08:30" gives 830/100 = 8.3. With neither, the whole number is
                    ' divided by 100, so "1250" gives 12.5. An informed value is converted
                    ' directly, except in the no-separator case where it is also divided by 100.
                    Case 7 '"Moeda"
                        If InStr(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, ",") > 0 Then
                            If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                                locCampoData = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado))
                            Else
                                locCampoData = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo))
                            End If
                        ElseIf InStr(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, ".") > 0 Then
                            If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                                locCampoData = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado))
                            Else
                                locCampoData = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, ".") - 1) & Mid(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, ".") + 1, 2)) / 100)
                            End If
                        ElseIf InStr(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, ":") > 0 Then
                            If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                                locCampoData = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado))
                            Else
                                locCampoData = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, ":") - 1) & Mid(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, ":") + 1, 2)) / 100)
                            End If
                        Else
                            If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                                locCampoData = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado) / 100)
                            Else
                                locCampoData = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo) / 100)
                            End If
                        End If

                        'ACRESCENTADO PARA TRATAR VALORES DECIMAIS NO UPDATE 05/09/2005
                        If locCampoData > 0 Then
                            locSalva = locCampoData
                        End If

                        If InStr(locSalva, ".") > 0 Then
                            Mid(locSalva, InStr(locSalva, "."), 1) = ","
                        End If

                        'FIM DA INCLUSAO DO TRATAMENTO

                    Case 8
                        If Trim(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo) = "" Then
                            If LCase(strNmCampoAux) = "dtinicioafastamento" Then
                                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Informe a Data de início!")
                                glbTotalErros = glbTotalErros + 1
                                Exit Sub
                            ElseIf LCase(strNmCampoAux) = "dtfimafastamento" Then
                                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Existe Início Afastamento sem Retorno!")
                                glbTotalErros = glbTotalErros + 1
                                Exit Sub
                            End If
                            Exit Select
                        End If

                        'CHAMADA PARA FUNÇÃO  PARA TRATAR DATA
                        locResult = PreparaDataImportacao(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, strPosiDia, strPosiMes, strPosiAno - 1, txtinDelimitadorData.Text)

                        ' Above, PreparaDataImportacao received the content, the three positions
                        ' with the year reduced by one, and the delimiter from
                        ' txtinDelimitadorData. This branch then reads LocConverteData and the
                        ' LocDiaConverte, LocMesConverte and LocAnoConverte parts, and proceeds
                        ' when LocConverteData formats to a valid dd/mm/yyyy date.
                        If VB6Methods.IsDate6(VB6Methods.Format6(LocConverteData, "dd/mm/yyyy", 0, 0)) Then
                            If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                                strDIA = CStr(Day(CDate(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado)))
                                strMES = CStr(Month(CDate(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado)))
                                strAno = CStr(Year(CDate(TabTabelaDBArquivo(intContador + 1).dsConteudoInformado)))
                                ' The field content is rewritten as day/month/year without zero
                                ' padding; strConteudoLocData keeps the text later compared with
                                ' CDate6 and passed to the lookups.
                                TabTabelaDBArquivo(intContador + 1).dsConteudoCampo = strDIA & "/" & strMES & "/" & strAno
                                strConteudoLocData = TabTabelaDBArquivo(intContador + 1).dsConteudoInformado
                            Else
                                strDIA = LocDiaConverte
                                strMES = LocMesConverte
                                strAno = LocAnoConverte
                                TabTabelaDBArquivo(intContador + 1).dsConteudoCampo = strDIA & "/" & strMES & "/" & strAno
                                strConteudoLocData = TabTabelaDBArquivo(intContador + 1).dsConteudoCampo
                            End If

                            ' locCampoData becomes a #mm/dd/yyyy# literal for the values list,
                            ' while the day-first text in strConteudoLocData serves the checks
                            ' below.
                            locCampoData = "#" & VB6Methods.Format6(strDIA & "/" & strMES & "/" & strAno, "mm/dd/yyyy", 0, 0) & "#"

                            If LCase(strNmCampoAux) = "dtinicioafastamento" Then

                                ' acrecentado para validar data do Inicio Afastamento
                                ' pode ser alterado por encompasar a escala fixa ou nao

                                locinicio = locCampoData
                                strConteudoLocDataInicio = strConteudoLocData
                                intEscalaCalculo = 0
                                ' The scale for the start day comes first from
                                ' ProcuraEscalaMovimento for that date; a 0 result falls back to
                                ' the employee's scale from ProcuraEscala. A day reported as "R"
                                ' or "C" by SituacaoDiaEscala is logged and counted, but
                                ' processing continues and the record is still inserted.
                                intEscalaCalculo = ProcuraEscalaMovimento(LoccdMatricula, locSqcontrato, locinicio)
                                If intEscalaCalculo = 0 Then
                                    intEscalaCalculo = CShort(ProcuraEscala(LoccdMatricula, locSqcontrato))
                                End If
                                strSituacaoDia = SituacaoDiaEscala(intEscalaCalculo, strConteudoLocDataInicio)
                                If strSituacaoDia = "R" Or strSituacaoDia = "C" Then
                                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Dia início do Afastamento não é um dia trabalhado - Movimento Importado!")
                                    glbTotalErros = glbTotalErros + 1
                                End If
                                ' fim da inclusao

                                ' data inicio afastamento nao existe em uma tabela de outro periodo
                                ' sem a data retorno
                                loctpRetorno = "Inicial"
                                locUltimoInicio = VerificaMovAfastUltimoRetorno(LoccdMatricula, locSqcontrato, loctpRetorno)
                                loctpRetorno = "Final"
                                ' A start on or between the bounds returned by
                                ' VerificaMovAfastUltimoRetorno for the "Inicial" and "Final"
                                ' modes is rejected, and the record ends.
                                locfinal = VerificaMovAfastUltimoRetorno(LoccdMatricula, locSqcontrato, loctpRetorno)

                                ' mudado a ordem do if pois datainicio em branco tb pega e sai de forex
                                If VB6Methods.CDate6(strConteudoLocDataInicio) >= VB6Methods.CDate6(locUltimoInicio) And VB6Methods.CDate6(strConteudoLocDataInicio) <= VB6Methods.CDate6(locfinal) Then
                                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Existe período apartir da data informada!")
                                    glbTotalErros = glbTotalErros + 1
                                    Exit Sub
                                End If

                                ' acrecentado para validar se ja tem uma falta apartir da datainicio
                                If Ausencia(LoccdMatricula, locSqcontrato, VB6Methods.Format6(strConteudoLocData, "dd/mm/yyyy", 0, 0)) Then
                                    ' A true result from Ausencia for the start date, passed in
                                    ' dd/mm/yyyy form, ends the record.
                                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Funcionário com Falta neste período!")
                                    glbTotalErros = glbTotalErros + 1
                                    Exit Sub
                                End If

                            ElseIf LCase(strNmCampoAux) = "dtfimafastamento" Then
                                ' acrecentado para validar Data Fim  pois mudou layout nas datas
                                locfim = locCampoData
                                ' The end-date checks use strConteudoLocDataInicio and locinicio
                                ' from the start-date field, so dtInicioAfastamento must come
                                ' before dtFimAfastamento in the layout; otherwise those values
                                ' are still unset.
                                strConteudoLocDataFim = strConteudoLocData


                                ' A start later than the end is rejected, and the record ends.
                                If VB6Methods.CDate6(strConteudoLocDataInicio) > VB6Methods.CDate6(strConteudoLocDataFim) Then
                                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Data início validade maior que retorno Afastamento!")
                                    glbTotalErros = glbTotalErros + 1
                                    Exit Sub
                                End If

                                intEscalaCalculo = 0
                                ' The scale is looked up by the start date (locinicio), not the
                                ' end date; the end day is then tested with the same "R"/"C"
                                ' warning rule, which does not stop the import.
                                intEscalaCalculo = ProcuraEscalaMovimento(LoccdMatricula, locSqcontrato, locinicio)
                                If intEscalaCalculo = 0 Then
                                    intEscalaCalculo = CShort(ProcuraEscala(LoccdMatricula, locSqcontrato))
                                End If
                                strSituacaoDia = SituacaoDiaEscala(intEscalaCalculo, strConteudoLocDataFim)
                                If strSituacaoDia = "R" Or strSituacaoDia = "C" Then
                                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Data não é um dia trabalhado - Movimento Importado!")
                                    glbTotalErros = glbTotalErros + 1

                                End If

                                ' acrescentado para validar se existe programcao de ferias neste periodo

                                If LeituraProgFerias(LoccdMatricula, locSqcontrato, locinicio, locfim) Then
                                    ' LeituraProgFerias returning True for the start-end range
                                    ' rejects the record.
                                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Funcionário de Férias neste período!")
                                    glbTotalErros = glbTotalErros + 1
                                    Exit Sub
                                End If

                                ' verifica se esta de ferias neste periodo
                                ' achar o periodo de apuracao

                                glbSQL = "Select * from Funcionario"
                                ' Reads the employee row to get cdEscalaTrab for the apuração
                                ' lookup. cdEscalaTrab stays 0 when no row is found, and a failed
                                ' query leaves the method without logging or counting an error.
                                glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                                glbSQL = glbSQL & "   and sqContrato =" & locSqcontrato
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, sncFuncionario) Then
                                    Exit Sub
                                End If
                                If sncFuncionario.EOF <> True Then
                                    cdFilial = sncFuncionario("CdFilial").Value
                                    cdEscalaTrab = sncFuncionario("CdEscalaTrabalho").Value
                                End If
                                sncFuncionario.Close()

                                ' pode ter mais de um periodo de apuracao
                                ' mudado para buscar todos periodos e ver se esta contido em algum deles

                                glbItemSelect = modComum.PeriodoApuracaoFaltas(cdEscalaTrab)
                                ' PeriodoApuracaoFaltas fills glbItemSelect; the period start
                                ' comes from supRetiraRetorno, and the end is read from
                                ' glbItemSelect only after that call.
                                LocDataInicioApuracao = supRetiraRetorno()
                                locDataFimApuracao = glbItemSelect

                                ' When PeriodoApuracao returns nonzero for the absence range and
                                ' those bounds, VerificaCalculoFechado(-1, 9) decides; a nonzero
                                ' result ends the record.
                                If PeriodoApuracao(locinicio, locfim, LocDataInicioApuracao, locDataFimApuracao) <> 0 Then
                                    ' acrecentado para validar se calculo esta fechado
                                    If VerificaCalculoFechado(-1, 9) <> 0 Then
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Funcionário de Férias neste período!")
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                    End If

                                End If


                                ' Validacao para mostrar que tem uma falta  e qual a data apos
                                ' a data final do afastamento
                                ' verificar apatir da data fim afastamento
                                If Ausencia(LoccdMatricula, locSqcontrato, VB6Methods.Format6(strConteudoLocData, "dd/mm/yyyy", 0, 0)) Then
                                    ' The last check repeats Ausencia with the end date; a true
                                    ' result ends the record.
                                    VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Funcionário Afastado neste período!")
                                    glbTotalErros = glbTotalErros + 1
                                    Exit Sub
                                End If
                            End If

                        Else
                            ' Runs when the first conversion did not give a valid date. The
                            ' conversion is repeated and tested against the "00/00/0000" pattern
                            ' instead. The sources are swapped compared with the first branch:
                            ' with an informed value the converted parts are used, otherwise the
                            ' file content is parsed with CDate.
                            locResult = PreparaDataImportacao(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, strPosiDia, strPosiMes, strPosiAno - 1, txtinDelimitadorData.Text)

                            If VB6Methods.IsDate6(VB6Methods.Format6(LocConverteData, "00/00/0000", 0, 0)) Then
                                If TabTabelaDBArquivo(intContador + 1).dsConteudoInformado <> "" Then
                                    strDIA = LocDiaConverte
                                    strMES = LocMesConverte
                                    strAno = LocAnoConverte
                                    TabTabelaDBArquivo(intContador + 1).dsConteudoCampo = strDIA & "/" & strMES & "/" & strAno
                                    strConteudoLocData = TabTabelaDBArquivo(intContador + 1).dsConteudoInformado
                                Else
                                    strDIA = CStr(Day(CDate(VB6Methods.Format6(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, "00/00/0000", 0, 0))))
                                    strMES = CStr(Month(CDate(VB6Methods.Format6(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, "00/00/0000", 0, 0))))
                                    strAno = CStr(Year(CDate(VB6Methods.Format6(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo, "00/00/0000", 0, 0))))
                                    TabTabelaDBArquivo(intContador + 1).dsConteudoCampo = strDIA & "/" & strMES & "/" & strAno
                                    strConteudoLocData = TabTabelaDBArquivo(intContador + 1).dsConteudoCampo
                                End If

                                ' Same literal form as in the first branch. The start and end
                                ' validations that follow mirror those above, with the same
                                ' messages and exit rules.
                                locCampoData = "#" & VB6Methods.Format6(strDIA & "/" & strMES & "/" & strAno, "mm/dd/yyyy", 0, 0) & "#"

                                If LCase(strNmCampoAux) = "dtinicioafastamento" Then

                                    locinicio = locCampoData
                                    strConteudoLocDataInicio = strConteudoLocData
                                    intEscalaCalculo = 0
                                    intEscalaCalculo = ProcuraEscalaMovimento(LoccdMatricula, locSqcontrato, locinicio)
                                    If intEscalaCalculo = 0 Then
                                        intEscalaCalculo = CShort(ProcuraEscala(LoccdMatricula, locSqcontrato))
                                    End If
                                    strSituacaoDia = SituacaoDiaEscala(intEscalaCalculo, strConteudoLocDataInicio)
                                    If strSituacaoDia = "R" Or strSituacaoDia = "C" Then
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Dia início do Afastamento não é um dia trabalhado -  Movimento Importado!!")
                                        glbTotalErros = glbTotalErros + 1
                                    End If

                                    loctpRetorno = "Inicial"
                                    locUltimoInicio = VerificaMovAfastUltimoRetorno(LoccdMatricula, locSqcontrato, loctpRetorno)
                                    loctpRetorno = "Final"
                                    locfinal = VerificaMovAfastUltimoRetorno(LoccdMatricula, locSqcontrato, loctpRetorno)

                                    If VB6Methods.CDate6(strConteudoLocDataInicio) >= VB6Methods.CDate6(locUltimoInicio) And VB6Methods.CDate6(strConteudoLocDataInicio) <= VB6Methods.CDate6(locfinal) Then
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Existe período apartir da data informada!")
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                    End If

                                    If Ausencia(LoccdMatricula, locSqcontrato, VB6Methods.Format6(strConteudoLocData, "dd/mm/yyyy", 0, 0)) Then
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Funcionário com Falta neste período!")
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                    End If

                                ElseIf LCase(strNmCampoAux) = "dtfimafastamento" Then
                                    locfim = locCampoData
                                    strConteudoLocDataFim = strConteudoLocData

                                    If VB6Methods.CDate6(strConteudoLocDataInicio) > VB6Methods.CDate6(strConteudoLocDataFim) Then
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Data início validade maior que retorno Afastamento!")
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                    End If

                                    intEscalaCalculo = 0
                                    intEscalaCalculo = ProcuraEscalaMovimento(LoccdMatricula, locSqcontrato, locinicio)
                                    If intEscalaCalculo = 0 Then
                                        intEscalaCalculo = CShort(ProcuraEscala(LoccdMatricula, locSqcontrato))
                                    End If
                                    strSituacaoDia = SituacaoDiaEscala(intEscalaCalculo, strConteudoLocDataFim)
                                    If strSituacaoDia = "R" Or strSituacaoDia = "C" Then
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Data não é um dia trabalhado - Movimento Importado!")
                                        glbTotalErros = glbTotalErros + 1
                                    End If

                                    If LeituraProgFerias(LoccdMatricula, locSqcontrato, locinicio, locfim) Then
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Funcionário de Férias neste período!")
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                    End If

                                    glbSQL = "Select * from Funcionario"
                                    glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                                    glbSQL = glbSQL & "   and sqContrato =" & locSqcontrato
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, sncFuncionario) Then
                                        Exit Sub
                                    End If
                                    If sncFuncionario.EOF <> True Then
                                        cdFilial = sncFuncionario("CdFilial").Value
                                        cdEscalaTrab = sncFuncionario("CdEscalaTrabalho").Value
                                    End If
                                    sncFuncionario.Close()

                                    glbItemSelect = modComum.PeriodoApuracaoFaltas(cdEscalaTrab)
                                    LocDataInicioApuracao = supRetiraRetorno()
                                    locDataFimApuracao = glbItemSelect

                                    If PeriodoApuracao(locinicio, locfim, LocDataInicioApuracao, locDataFimApuracao) <> 0 Then
                                        If VerificaCalculoFechado(-1, 9) <> 0 Then
                                            VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Funcionário de Férias neste período!")
                                            glbTotalErros = glbTotalErros + 1
                                            Exit Sub
                                        End If
                                    End If

                                    If Ausencia(LoccdMatricula, locSqcontrato, VB6Methods.Format6(strConteudoLocData, "dd/mm/yyyy", 0, 0)) Then
                                        VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Funcionário Afastado neste período!")
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                    End If
                                End If

                            Else
                                ' When neither attempt yields a date, the error is logged but the
                                ' loop continues. The field is written as a one-space string
                                ' literal, so the record is still inserted.
                                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(19) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(25), 1, 30) & Space(13) & TabTabelaDBArquivo(intContador + 1).dsConteudoCampo & "  Data Invalida - Movimento Importado !")
                                glbTotalErros = glbTotalErros + 1

                                locCampoData = "' '"
                            End If
                        End If

                    Case 9

                End Select


                'TP                   DESRICAO
                '12  BYTES MEMO
                '10  BYTES STRING
                '8   BYTES DATE
                '7   BYTES CURRENCY
                '6   BYTES SINGLE
                '5   BYTES DOUBLE
                '4   BYTES INTEGER 16 = SMALLINT
                '3   BYTES INTEGER 32 = INT
                '2   BYTES AUTO INCREMENT


                locConteudo = locConteudo & locCampoData & ","

' Both the normal path and the blank or text jumps arrive here. This is the only place where the
' matrícula and contract are captured for the SQL filter and the shared variables.
FimAlimentaTabela:

                Select Case LCase(strNmCampoAux)
                    Case "cdmatricula"

                        ' CInt builds the SQL text and Val fills the shared variable; non-numeric
                        ' content raises in CInt and goes to the Catch.
                        locSQL = locSQL & " cdMatricula =" & CInt(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo)
                        LoccdMatricula = Val(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo)


                    ' CShort limits the contract number to the Short range.
                    Case "sqcontrato"
                        locSQL = locSQL & " and sqContrato =" & CShort(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo)
                        locSqcontrato = Val(TabTabelaDBArquivo(intContador + 1).dsConteudoCampo)

                End Select


            Next

            ' After the loop, the employee is confirmed in Funcionario. A failed query cancels the
            ' whole process, while a missing row only logs an invalid matrícula/contract for this
            ' record.
            glbSQL = "Select cdPessoa, cdMatricula, sqContrato, dtRescisao,cdVinculoEmpregaticio,cdEscalaTrabalho from Funcionario"
            glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
            glbSQL = glbSQL & " and sqContrato =" & locSqcontrato

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma, snpFuncionario) Then
                locProcessoCancelado = True
                Exit Sub
            End If

            If snpFuncionario.EOF Then
                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "Código da Matrícula " & Space(21) & LoccdMatricula & "/" & locSqcontrato & " Inválida ")
                glbTotalErros = glbTotalErros + 1
                snpFuncionario.Close()
                Exit Sub
            End If

            ' Runs the HistoricoAfastamento query assembled in the loop; only its failure matters
            ' here, and that cancels the process.
            glbSQL = locSQL

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpPadrao, glbPlataforma) Then
                locProcessoCancelado = True
                snpFuncionario.Close()
                snpWork.Close()
                Exit Sub
            End If

            If glbSnapShot.EOF Then
            End If

            glbSnapShot.Close()


            Dim intCdPessoa As Int32

            intCdPessoa = snpFuncionario("cdPessoa").Value
            snpFuncionario.Close()

            Dim cdAfastamento1 As Short

            ' BuscaDescricao looks up the motive in MotivoAfastamento; the value it returns is
            ' held in the Short cdAfastamento1 and written into the inParticipaSEFIP column.
            cdAfastamento1 = BuscaDescricao("MotivoAfastamento", LocMotivoAfastamento, "cdAfastamento", "inParticipaSefip", "")

            ' Columns are the collected field names without the trailing comma plus three fixed
            ' ones. Values are locConteudo without its trailing comma plus cdAfastamento1, 0 and
            ' 0. Example: "cdMatricula,sqContrato," and "10,1," produce "(cdMatricula,sqContrato
            ' ,inParticipaSEFIP, cdEspecieBeneficioINSS, nrBeneficioINSS) values (10,1 ,code,
            ' 0,0)".
            glbSQL = "Insert Into " & cboTabela.Text & "("
            glbSQL = glbSQL & Mid(strAMDBarraAux, 1, VB6Methods.Len6(strAMDBarraAux) - 1)
            glbSQL = glbSQL & " ,inParticipaSEFIP, cdEspecieBeneficioINSS, nrBeneficioINSS"
            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & " values (" & Mid(locConteudo, 1, VB6Methods.Len6(locConteudo) - 1)
            glbSQL = glbSQL & " ," & cdAfastamento1 & ", 0,0"
            glbSQL = glbSQL & ")"

            ' Executes the insert with option 128 and a snpFactory recordset type. On failure, an
            ' error description containing "violada" is reported as "Registro Duplo"; any other
            ' description is logged as is.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpFactory, glbPlataforma) Then

                locNrErro.Value = VB6Methods.Str6(Err.Number)
                If InStr(ErrorToString(), "violada") > 0 Then
                    locDsErro = "Registro Duplo"
                Else
                    locDsErro = ErrorToString()
                End If

                ' The record number gets thousands separators and is right-aligned in 14
                ' characters, so 1234 becomes "1,234" preceded by nine spaces.
                locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)

                VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locDsErro)
                glbTotalErros = glbTotalErros + 1
                locProcessoCancelado = True
                ' A failed insert cancels the process and calls supRollback before leaving.
                supRollback()
                Exit Sub
            End If


            'GRAVA HISTORICO
            If Not GravaHistoricoAfastamentoIntervalos(LoccdMatricula, locSqcontrato, strConteudoLocDataInicio, strConteudoLocDataFim, LocMotivoAfastamento) Then
                ' GravaHistoricoAfastamentoIntervalos receives the day-first start and end texts
                ' and the motive; a False result cancels and rolls back like an insert failure.
                locProcessoCancelado = True
                supRollback()
                Exit Sub
            End If

            ' Runs only after the insert and the history write succeed, for glbCdPessoa, the
            ' imported matrícula and contract, and glbDtRef.
            DeletaCalculoMatricula(glbCdPessoa, LoccdMatricula, locSqcontrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)


        Catch excp As Exception

            ' Any exception in the Try, including failed CShort, CInt, CDec, CDbl or CDate
            ' conversions, is logged and counted here. The log line holds the formatted record
            ' number, the error number, the text from supRetornaErroTraduzido and the name of the
            ' field at index intContador + 1. No rollback is issued and locProcessoCancelado is
            ' left unchanged.
            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            locNrErro.Value = VB6Methods.Str6(Err.Number)
            locDsErro = supRetornaErroTraduzido(Err, False)
            VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(TabTabelaDBArquivo(intContador + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locDsErro)
            glbTotalErros = glbTotalErros + 1

        End Try

    End Sub

End Class
