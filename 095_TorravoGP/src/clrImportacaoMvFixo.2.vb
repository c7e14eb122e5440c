' Imports one parsed record of a fixed-movement file. AlimentaTabela walks the field table
' TabTabelaDBArquivo, fills defaults, pads and cuts positional values, validates them, and builds
' the column and VALUES lists of an INSERT into the table chosen in cboTabela. It then resolves
' the employee by CPF or by matricula and contract, choosing among several contracts and rejecting
' dismissed or unknown employees. It also checks the verba against restriction lists and
' closed-payroll periods. Inside a transaction it replaces any MovimentoFixo row with the same
' keys, inserts the new row, generates salary history and clears the employee's calculation before
' committing. Rejected records are written to the file locNumeroArquivoErro, numbered by
' glbTotalRegistros, and counted in glbTotalErros, fields declared outside this method.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrImportacaoMvFixo
    Inherits SUControlador

    ''' <summary>
    ''' Takes no parameters and reads the current record from TabTabelaDBArquivo, whose entries are
    ''' used from index 1. An Exit Sub before supBeginTrans leaves nothing to undo. After it, the
    ''' method either commits at the end or rolls back through RegistroComErros. A record may be
    ''' rebuilt from LeRegistro when its defaulted contract turns out to be dismissed.
    ''' </summary>
    Private Sub AlimentaTabela()
        'Função para alimentar o array com as rubricas informadas no cabeçalho
        '=====================================================================

        Dim SubArrayNrLinha As Short
        Dim subArrayCampo As String = ""
        Dim subTab As DAORecordset
        Dim SubArrayValorCusto As String = ""
        Dim SubArrayValorPonto As String = ""
        Dim SubArrayNmTabela As String = ""
        Dim LocSubCampos As String = ""
        Dim SubConteudoCampo As String = ""
        Dim SQLConteudoCampo As String = ""
        ' Set only by the date-format selection below; the rest of this method does not read it.
        Dim SubArrayNrCampo As Short
        ' Despite its name, this holds the verba code taken from the cdverba field. It indexes
        ' LocArrayVerbas and is the code passed to every verba check and to the delete key.
        Dim SubSqcontrato As Short
        ' Becomes -1 only when sqcontrato came empty and was defaulted to "01". A nonzero value
        ' later allows a dismissed contract to be swapped for an active contract of the same
        ' matricula.
        Dim SubCdTpPlano As Short
        ' Month count read from nrocorrencia. It is used to derive an end date when
        ' dtfinalvalidade is 00/00/0000, so nrocorrencia must come before that field in the table.
        Dim locNrCrescido As Double
        ' Set to True when a dismissed contract is seen while scanning several contracts. With no
        ' active contract left, it separates "dismissed" from "not found".
        Dim LocDtRescisao As Object
        ' d/m/yyyy text of the last date field that passed IsDate6. Its month drives the
        ' closed-payroll checks made after the employee is resolved.
        Dim locDse As String = ""
        Dim locSQLConteudoCampo As Object
        ' First-of-month start taken from dtiniciovalidade. It is compared with dtfinalvalidade
        ' and is the base of the derived end date, so dtiniciovalidade must precede
        ' dtfinalvalidade in the field table.
        Dim locCampoConteudo As Object
        Dim assunto As Object
        Dim locvlmovimento As String = ""
        ' #mm/dd/yyyy# literal of the movement start. It serves as the DtInicioMovto key of the
        ' delete that replaces an existing MovimentoFixo row.
        Dim locPrimeiraCompetencia As Object
        ' True when the CPF has active contracts under two different matriculas.
        Dim changeExiste As Boolean
        ' Matricula of the last active contract met in the first scan. It is 0 until one is found.
        Dim locUltFuncionario As Integer
        Dim locCampo As String
        Dim SubCampoMesAno As String
        ' Receives the results of the begin, commit and rollback calls; no branch reads it.
        Dim glbAcptTrans As Boolean

        ' Derives a date mask and a position from the chosen format and the four-digit-year
        ' checkbox. For ADM and AMD the second assignment wins, so SubArrayNrCampo ends as 7 with
        ' four-digit years and 5 otherwise. AM gives 5 or 3. DMA and MDA set only the mask, and
        ' MA, DM and MD set nothing.
        Select Case CType(cboFormatoDataO, ISUControl).Text
            Case "DMA"
                SubCampoMesAno = "00/00/" & If(Me.chkAno4Digitos.Value <> 0, "0000", "00")

            Case "DAM"
                SubCampoMesAno = "00/" & If(Me.chkAno4Digitos.Value <> 0, "0000", "00") & "/00"
                SubArrayNrCampo = If(Me.chkAno4Digitos.Value <> 0, 7, 5)

            Case "MDA"
                SubCampoMesAno = "00/00/" & If(Me.chkAno4Digitos.Value <> 0, "0000", "00")

            Case "MAD"
                SubCampoMesAno = "00/" & If(Me.chkAno4Digitos.Value <> 0, "0000", "00") & "/00"
                SubArrayNrCampo = If(Me.chkAno4Digitos.Value <> 0, 7, 5)

            Case "ADM"
                SubCampoMesAno = If(Me.chkAno4Digitos.Value <> 0, "0000", "00") & "/00/00"
                SubArrayNrCampo = If(Me.chkAno4Digitos.Value <> 0, 5, 3)
                SubArrayNrCampo = If(Me.chkAno4Digitos.Value <> 0, 7, 5)

            Case "AMD"
                SubCampoMesAno = If(Me.chkAno4Digitos.Value <> 0, "0000", "00") & "/00/00"
                SubArrayNrCampo = If(Me.chkAno4Digitos.Value <> 0, 5, 3)
                SubArrayNrCampo = If(Me.chkAno4Digitos.Value <> 0, 7, 5)

            Case "AM"
                SubArrayNrCampo = If(Me.chkAno4Digitos.Value <> 0, 5, 3)

            Case "MA"

            Case "DM"

            Case "MD"

        End Select

        ' From here a runtime error, such as a failed CShort, CInt, CDbl or CDate on a bad field,
        ' jumps to RegistroComErros, which rolls back and logs the record.
        On Error GoTo RegistroComErros

' Entry point of the record build, reached again after a contract swap. Every accumulator is
' cleared here so the rebuilt INSERT and filter do not keep pieces of the previous pass.
LeRegistro:

        SQLConteudoCampo = ""
        subArrayCampo = ""
        LocSubCampos = ""

        LocSqMovimento = 0
        LoccdMatricula = 0
        locSqcontrato = 0
        locNrCrescido = 0
        locvlmovimento = ""
        locnrCpf = 0
        locUltValor = 0
        locUltVerba = 0
        locSQL = ""
        locAviso = ""

        ' Entries are 1-based: with UBound 5 the loop visits entries 1 to 5. Each pass adds one
        ' column name to LocSubCampos and one value to SQLConteudoCampo, or leaves the sub. This
        ' keeps the two lists aligned by position.
        For SubArrayNrLinha = 0 To UBound6(TabTabelaDBArquivo, 1) - 1

            'Rotina que monta o SQLPrincipal, comando insert
            '===============================================

            subArrayCampo = TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampo
            LocSubCampos = LocSubCampos & subArrayCampo & ","
            ' Defaults apply only when the file gave no content. sqcontrato becomes "01" and
            ' raises the SubCdTpPlano flag. dtcompetencia and cdverba come from the open
            ' snpSequenciaImportacao row. Other fields with tpCampo 3, 4 or 7 become "0", and
            ' tpCampo 10 becomes "N".
            If TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = "" Then
                If subArrayCampo = "sqcontrato" Then
                    TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = "01"
                    SubCdTpPlano = -1
                ElseIf subArrayCampo = "inretificacao" Then
                    TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = ""
                ElseIf subArrayCampo = "dtcompetencia" Then
                    TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = snpSequenciaImportacao("dtImportacao").Value
                ElseIf subArrayCampo = "cdverba" Then
                    TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = snpSequenciaImportacao("cdVerba").Value
                Else
                    Select Case TabTabelaDBArquivo(SubArrayNrLinha + 1).tpCampo
                        Case 3, 4, 7
                            TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = "0"
                        Case 10
                            TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = "N"
                    End Select
                End If
            End If

            ' With neither file content nor an informed value, a placeholder is still added so the
            ' value list keeps its position: null for tpCampo 8, a quoted blank for 10 and 12, and
            ' 0 for every other type.
            If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) = "" And Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) = "" Then
                Select Case TabTabelaDBArquivo(SubArrayNrLinha + 1).tpCampo
                    Case 8
                        SQLConteudoCampo = SQLConteudoCampo & "null,"
                    Case 10, 12
                        SQLConteudoCampo = SQLConteudoCampo & "' ',"
                    Case Else
                        SQLConteudoCampo = SQLConteudoCampo & "0,"
                End Select
            Else
                ' With a separator in use and a start position set, the value is padded up to
                ' start+length-1 characters and then cut. Types 10 and 12 get spaces on the right
                ' and the rest get zeros on the left. Example: start 1, length 5, tpCampo 3, "42"
                ' becomes "00042"; tpCampo 10 "AB" becomes "AB   ".
                If Trim(CType(txtSeparadorCampo, ISUControl).Text) <> "" AndAlso CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).inPosicaoInicial) > 0 Then
                    SubConteudoCampo = TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo
                    If Len6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) < (CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).inQtdadeBytes) - 1) Then
                        If TabTabelaDBArquivo(SubArrayNrLinha + 1).tpCampo = 10 Or TabTabelaDBArquivo(SubArrayNrLinha + 1).tpCampo = 12 Then
                            SubConteudoCampo = SubConteudoCampo & String6(CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).inQtdadeBytes) - 1 - Len6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo), " ")
                        Else
                            SubConteudoCampo = String6(CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).inPosicaoInicial) + CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).inQtdadeBytes) - 1 - Len6(SubConteudoCampo), "0") & TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo
                        End If
                    End If
                    TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = Mid(SubConteudoCampo, CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).inPosicaoInicial), CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).inQtdadeBytes))
                End If

                'Rotina que monta o SQLConteudo, comando values...
                '=================================================

                If TabTabelaDBArquivo(SubArrayNrLinha + 1).tpCampo = 10 Or TabTabelaDBArquivo(SubArrayNrLinha + 1).tpCampo = 12 Then
                    ' Type 10 is wrapped in double quotes through supDuplicaAspas, and an informed
                    ' value overrides the file. Type 12 always uses the file content in single
                    ' quotes with each ' doubled.
                    Select Case TabTabelaDBArquivo(SubArrayNrLinha + 1).tpCampo
                        Case 10
                            If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" Then
                                SQLConteudoCampo = SQLConteudoCampo & """" & supDuplicaAspas(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) & ""","
                            Else
                                SQLConteudoCampo = SQLConteudoCampo & """" & supDuplicaAspas(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) & ""","
                            End If
                        Case 12
                            SQLConteudoCampo = SQLConteudoCampo & "'" & Replace(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, "'", "''") & "',"
                    End Select

                Else
                    Select Case TabTabelaDBArquivo(SubArrayNrLinha + 1).tpCampo
                        Case 3
                            If LCase(subArrayCampo) = "cdverba" Then
                                ' The verba must appear in the locVerbas text as four digits, e.g.
                                ' "12" is searched as "0012". An unknown verba logs the record and
                                ' leaves before any database work.
                                locAchouVerba = InStr(1, locVerbas, Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, "0000", 0, 0))
                                If locAchouVerba > "0" Then
                                    If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" Then
                                        locSQLConteudoCampo = CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado)
                                    Else
                                        locSQLConteudoCampo = CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                                    End If
                                Else
                                    FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo & " Inválido ")
                                    glbTotalErros = glbTotalErros + 1
                                    Exit Sub
                                End If
                            ElseIf LCase(subArrayCampo) = "tpcalculo" Then
                                ' tpcalculo must equal "09" after two-digit formatting, so "9" and
                                ' "09" pass. The file value is checked when no value was informed;
                                ' otherwise the informed value is checked and used.
                                If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) <> "" And Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) = "" Then
                                    If Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, "00", 0, 0) <> "09" Then
                                        FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(19) & TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo & Space(4) & " Tipo de cálculo invalido, informe 09! ")
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                    Else
                                        locSQLConteudoCampo = CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                                    End If
                                Else
                                    If Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado, "00", 0, 0) <> "09" Then
                                        FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(19) & TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo & Space(4) & " Tipo de cálculo invalido, informe 09! ")
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                    Else
                                        locSQLConteudoCampo = CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado)
                                    End If
                                End If

                            ElseIf Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" Then
                                ' For these indicator fields, "S" (any case, trimmed) becomes -1
                                ' and anything else becomes 0. An informed value takes precedence
                                ' over the file.
                                If LCase(subArrayCampo) = "inferias" Or LCase(subArrayCampo) = "inincidencia" Or LCase(subArrayCampo) = "invlintegralprop" Then

                                    If Trim(UCase(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado)) = "S" Then
                                        locSQLConteudoCampo = -1
                                    Else
                                        locSQLConteudoCampo = 0
                                    End If
                                Else
                                    locSQLConteudoCampo = CInt(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado)
                                End If
                            Else
                                If LCase(subArrayCampo) = "inferias" Or LCase(subArrayCampo) = "inincidencia" Or LCase(subArrayCampo) = "invlintegralprop" Then
                                    If Trim(UCase(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)) = "S" Then
                                        locSQLConteudoCampo = -1
                                    Else
                                        locSQLConteudoCampo = 0
                                    End If
                                Else
                                    ' nrocorrencia is also copied to locNrCrescido for the derived
                                    ' end date. Only this file-content path enforces the 999
                                    ' ceiling on nrocorrencia and nrocorrido.
                                    If LCase(subArrayCampo) = "nrocorrencia" Then
                                        locSQLConteudoCampo = CInt(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                                        locNrCrescido = CDbl(locSQLConteudoCampo)
                                    Else
                                        locSQLConteudoCampo = CInt(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                                    End If
                                    If (LCase(subArrayCampo) = "nrocorrencia" Or LCase(subArrayCampo) = "nrocorrido") AndAlso locSQLConteudoCampo > 999 Then
                                        FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(19) & TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo & Space(4) & " Valor inválido, o máximo suportado é 999! ")
                                        glbTotalErros = glbTotalErros + 1
                                        Exit Sub
                                    End If
                                End If
                            End If

                        ' Same rule as above for the type 4 indicators in13slr and
                        ' invlintegralprop. Other type 4 fields go through CInt, and an informed
                        ' value wins.
                        Case 4
                            If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" Then
                                If LCase(subArrayCampo) = "in13slr" Or LCase(subArrayCampo) = "invlintegralprop" Then

                                    If Trim(UCase(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado)) = "S" Then
                                        locSQLConteudoCampo = -1
                                    Else
                                        locSQLConteudoCampo = 0
                                    End If
                                Else
                                    locSQLConteudoCampo = CInt(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado)
                                End If
                            Else
                                If LCase(subArrayCampo) = "in13slr" Or LCase(subArrayCampo) = "invlintegralprop" Then
                                    If Trim(UCase(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)) = "S" Then
                                        locSQLConteudoCampo = -1
                                    Else
                                        locSQLConteudoCampo = 0
                                    End If
                                Else
                                    locSQLConteudoCampo = CInt(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                                End If
                            End If

                        ' Types 5, 6 and 21 convert with CDec or CDbl, preferring the informed
                        ' value. An unparsable text raises and goes to the error handler.
                        Case 5
                            If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" Then
                                locSQLConteudoCampo = CDec(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado)
                            Else
                                locSQLConteudoCampo = CDec(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                            End If

                        Case 6, 21
                            If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" Then
                                locSQLConteudoCampo = CDbl(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado)
                            Else
                                locSQLConteudoCampo = CDbl(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                            End If

                        ' Monetary values. With a comma the text goes straight to CDbl. With "."
                        ' or ":" the separator is removed, up to two following digits are kept,
                        ' and the result is divided by 100, so "123.45" gives 12345/100 = 123.45.
                        ' Without a separator two implied decimals are assumed: "12345" gives
                        ' 123.45.
                        Case 7
                            If InStr(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, ",") > 0 Then
                                If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" Then
                                    locSQLConteudoCampo = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado))
                                Else
                                    locSQLConteudoCampo = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo))
                                End If
                            ElseIf InStr(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, ".") > 0 Then
                                If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" Then
                                    locSQLConteudoCampo = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado))
                                Else
                                    locSQLConteudoCampo = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, ".") - 1) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, ".") + 1, 2)) / 100)
                                End If
                            ElseIf InStr(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, ":") > 0 Then
                                If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" Then
                                    locSQLConteudoCampo = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado))
                                Else
                                    locSQLConteudoCampo = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, ":") - 1) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, ":") + 1, 2)) / 100)
                                End If
                            Else
                                If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" Then
                                    locSQLConteudoCampo = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) / 100)
                                Else
                                    locSQLConteudoCampo = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) / 100)
                                End If
                            End If
                            ' Only a positive amount is kept for vlmovimento. Its first "." is
                            ' turned into "," before CDbl reads it as locUltValor below.
                            If locSQLConteudoCampo > 0 Then locvlmovimento = locSQLConteudoCampo
                            If InStr(locvlmovimento, ".") > 0 Then Mid(locvlmovimento, InStr(locvlmovimento, "."), 1) = ","
                        Case 8

                            ' An informed date replaces the file's content. It is tried as is,
                            ' then as compact digits through the 00/00/0000 mask ("15032020" gives
                            ' "15/03/2020"), and finally as month/year with "01/" prefixed
                            ' ("03/2020" gives "01/03/2020"). Each branch stores it as d/m/yyyy.
                            If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" Then
                                If IsDate6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) Then
                                    SubArrayValorCusto = Day(CDate(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado))
                                    SubArrayValorPonto = Month(CDate(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado))
                                    SubArrayNmTabela = Year(CDate(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado))
                                    TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = SubArrayValorCusto & "/" & SubArrayValorPonto & "/" & SubArrayNmTabela
                                ElseIf IsDate6(Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado, "00/00/0000", 0, 0)) Then
                                    SubArrayValorCusto = Day(CDate(Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado, "00/00/0000", 0, 0)))
                                    SubArrayValorPonto = Month(CDate(Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado, "00/00/0000", 0, 0)))
                                    SubArrayNmTabela = Year(CDate(Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado, "00/00/0000", 0, 0)))
                                    TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = SubArrayValorCusto & "/" & SubArrayValorPonto & "/" & SubArrayNmTabela
                                Else
                                    TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado = Format6("01/" & TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado, "dd/mm/yyyy", 0, 0)
                                    SubArrayValorCusto = Day(CDate(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado))
                                    SubArrayValorPonto = Month(CDate(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado))
                                    SubArrayNmTabela = Year(CDate(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado))
                                    TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = SubArrayValorCusto & "/" & SubArrayValorPonto & "/" & SubArrayNmTabela

                                End If
                            End If

                            If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) = "" Then
                                TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = ""

                            Else
                                If IsDate6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) Then
                                    SubArrayValorCusto = Day(CDate(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo))
                                    SubArrayValorPonto = Month(CDate(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo))
                                    SubArrayNmTabela = Year(CDate(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo))
                                    TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = SubArrayValorCusto & "/" & SubArrayValorPonto & "/" & SubArrayNmTabela
                                    locDse = TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo

                                    ' The stored literal is the first of the month in #mm/dd/yyyy#
                                    ' form. Example: "15/3/2020" is saved as #03/01/2020#.
                                    locSQLConteudoCampo = "#" & Format6("01/" & Format6(SubArrayValorPonto, "00", 0, 0) & "/" & SubArrayNmTabela, "mm/dd/yyyy", 0, 0) & "#"

                                    If LCase(subArrayCampo) = "dtiniciovalidade" Then
                                        locCampoConteudo = "01/" & Format6(SubArrayValorPonto, "00", 0, 0) & "/" & SubArrayNmTabela
                                    End If

                                    ' dtfinalvalidade keeps its real day: "15/3/2020" becomes
                                    ' #03/15/2020#. The check then compares the start and end as
                                    ' yyyy/mm/dd strings, so text order matches date order.
                                    If LCase(subArrayCampo) = "dtfinalvalidade" Then
                                        assunto = Format6(locDse, "dd/mm/yyyy", 0, 0)

                                        locSQLConteudoCampo = "#" & Format6(SubArrayValorCusto & "/" & Format6(SubArrayValorPonto, "00", 0, 0) & "/" & SubArrayNmTabela, "mm/dd/yyyy", 0, 0) & "#"

                                        If Format6(locCampoConteudo, "yyyy/mm/dd", 0, 0) >= Format6(assunto, "yyyy/mm/dd", 0, 0) Then
                                            FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo & " Campo início validade maior ou igual ao Final da validade ")
                                            glbTotalErros = glbTotalErros + 1
                                            Exit Sub
                                        ElseIf VerificaDataMovimentoFolha(locCampoConteudo, SubArrayValorCusto & "/" & Format6(SubArrayValorPonto, "00", 0, 0) & "/" & SubArrayNmTabela) Then
                                            If VerificaCalculoFechado(0, 9) Then
                                                FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo & " Cálculo Folha Fechado no período informado!")
                                                glbTotalErros = glbTotalErros + 1
                                                Exit Sub
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Same processing as the branch above for content that only
                                    ' parses after the 00/00/0000 mask, such as "15032020".
                                    If IsDate6(Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, "00/00/0000", 0, 0)) Then
                                        SubArrayValorCusto = Day(CDate(Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, "00/00/0000", 0, 0)))
                                        SubArrayValorPonto = Month(CDate(Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, "00/00/0000", 0, 0)))
                                        SubArrayNmTabela = Year(CDate(Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, "00/00/0000", 0, 0)))
                                        TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = SubArrayValorCusto & "/" & SubArrayValorPonto & "/" & SubArrayNmTabela
                                        locDse = TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo
                                        locSQLConteudoCampo = "#" & Format6("01/" & Format6(SubArrayValorPonto, "00", 0, 0) & "/" & SubArrayNmTabela, "mm/dd/yyyy", 0, 0) & "#"
                                        If LCase(subArrayCampo) = "dtiniciovalidade" Then
                                            locCampoConteudo = "01/" & Format6(SubArrayValorPonto, "00", 0, 0) & "/" & SubArrayNmTabela
                                        End If

                                        If LCase(subArrayCampo) = "dtfinalvalidade" Then
                                            assunto = Format6(locDse, "dd/mm/yyyy", 0, 0)

                                            locSQLConteudoCampo = "#" & Format6(SubArrayValorCusto & "/" & Format6(SubArrayValorPonto, "00", 0, 0) & "/" & SubArrayNmTabela, "mm/dd/yyyy", 0, 0) & "#"

                                            If Format6(locCampoConteudo, "yyyy/mm/dd", 0, 0) >= Format6(assunto, "yyyy/mm/dd", 0, 0) Then
                                                FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo & " Campo início validade maior que Final da validade ")
                                                glbTotalErros = glbTotalErros + 1
                                                Exit Sub
                                            ElseIf VerificaDataMovimentoFolha(locCampoConteudo, SubArrayValorCusto & "/" & Format6(SubArrayValorPonto, "00", 0, 0) & "/" & SubArrayNmTabela) Then
                                                If VerificaCalculoFechado(0, 9) Then
                                                    FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo & "Cálculo Folha Fechado no período informado!")
                                                    glbTotalErros = glbTotalErros + 1
                                                    Exit Sub
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' A dtfinalvalidade of 00/00/0000 is derived as start plus
                                        ' locNrCrescido months minus one day. Example: start
                                        ' 01/03/2020 and nrocorrencia 12 give 01/03/2021, then
                                        ' 28/02/2021. The result is appended as DateAdd6 returns
                                        ' it, without the # delimiters.
                                        If LCase(subArrayCampo) = "dtfinalvalidade" AndAlso TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = "00/00/0000" Then
                                            locSQLConteudoCampo = Format6(DateAdd6("m", locNrCrescido, locCampoConteudo), "dd/mm/yyyy", 0, 0)
                                            locSQLConteudoCampo = DateAdd6("d", -1, locSQLConteudoCampo)
                                        End If

                                    End If
                                End If
                            End If

                    End Select
                    ' Appends the converted value. A type outside the cases above appends whatever
                    ' locSQLConteudoCampo still holds.
                    SQLConteudoCampo = SQLConteudoCampo & locSQLConteudoCampo & ","
                End If
            End If

            ' Gathers the keys used to find the employee and build the MovimentoFixo filter in
            ' locSQL. This runs for every field, whichever branch built its value.
            Select Case LCase(subArrayCampo)
                Case "cdmatricula"
                    LoccdMatricula = Val(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                Case "sqcontrato"
                    locSqcontrato = Val(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                ' The CPF is stored back as a plain number, so a blank CPF becomes 0. A zero CPF
                ' later sends the lookup to the matricula path or to the not-found message.
                Case "nrcpf"
                    If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) = "" Then
                        locnrCpf = 0
                    Else
                        locnrCpf = CDbl(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                    End If

                    TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = locnrCpf
                    locSQL = locSQL & " and nrCpf =" & locnrCpf

                ' The verba code goes into the filter and into SubSqcontrato, converting
                ' implicitly to Short; locUltVerba keeps the same code.
                Case "cdverba"
                    If LCase(subArrayCampo) = "cdverba" Then
                        locSQL = locSQL & " and cdVerba =" & CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                    Else
                        locSQL = locSQL & " and cdVerba =" & CShort(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo)
                    End If
                    SubSqcontrato = TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo
                    locUltVerba = SubSqcontrato

                Case "inretificacao"
                    locSQL = locSQL & " and inRetificacao ='" & Replace(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, "'", "''") & "'"

                ' An informed start date wins unless it is blank or "0". Otherwise the file date
                ' is required. It feeds both the filter and locPrimeiraCompetencia as
                ' #mm/dd/yyyy#.
                Case "dtiniciomovto"
                    If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "" And Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado) <> "0" Then
                        locSQL = locSQL & " and DtInicioMovto =#" & Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado, "mm/dd/yyyy", 0, 0) & "#"
                        locPrimeiraCompetencia = "#" & Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoInformado, "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        If Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) = "" Or Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) = "0" Or Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) = "0" Or Trim(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) = "" Then
                            FilePrintLine6(locNumeroArquivoErro, Format6(Format6(Format6(glbTotalRegistros, "0000", 0, 0), "0000", 0, 0), "0000", 0, 0) & Space(6) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo & "Data inicio movimento é obrigatório!")
                            glbTotalErros = glbTotalErros + 1
                            Exit Sub
                        End If

                        locSQL = locSQL & " and DtInicioMovto =#" & Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, "mm/dd/yyyy", 0, 0) & "#"
                        locPrimeiraCompetencia = "#" & Format6(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                ' A zero amount is accepted only when chkConsideraZero is 1. Otherwise
                ' locvlmovimento stays empty and CDbl raises, which the On Error handler turns
                ' into a logged record.
                Case "vlmovimento"
                    If chkConsideraZero.Value = 1 Then
                        If Val(TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo) = 0 Then
                            locvlmovimento = CStr(0)
                        End If
                    End If
                    locUltValor = CDbl(locvlmovimento)
            End Select

        Next

        ' The first lookup is by CPF, joined with PESSOA for the name, ordered by matricula and
        ' contract. It runs even when the CPF is 0.
        glbSQL = "SELECT F.cdPessoa, F.CdMatricula, F.SqContrato, F.dtRescisao, F.cdVinculoEmpregaticio, F.cdEscalaTrabalho, P.Nmfuncionario "
        glbSQL = glbSQL & "From FUNCIONARIO F, PESSOA P WHERE P.CdPessoa = F.CdPessoa AND P.nrCpf = " & locnrCpf
        glbSQL = glbSQL & " Order by F.CdMatricula, F.SqContrato "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPENSNAPSHOT, glbPlataforma, subTab) Then
            locProcessoCancelado = True
            Exit Sub
        End If
        LocDtRescisao = False
        changeExiste = False
        locUltFuncionario = 0

        Dim cdPessoa As Integer
        ' With matricula and contract given and no CPF, subTab is replaced by a direct Funcionario
        ' query. That query has no nmFuncionario column. With no CPF and no keys, the record is
        ' reported as not found.
        If Val(LoccdMatricula) <> 0 And Val(locSqcontrato) <> 0 And locnrCpf = 0 Then

            glbSQL = "Select cdPessoa, cdMatricula, sqContrato, dtRescisao,cdVinculoEmpregaticio,cdEscalaTrabalho from Funcionario"
            glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
            glbSQL = glbSQL & " and sqContrato =" & CInt(locSqcontrato)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPENSNAPSHOT, glbPlataforma, subTab) Then
                locProcessoCancelado = True
                Exit Sub
            End If
        ElseIf locnrCpf = 0 Then
            GoTo FuncionarioInexistente
        End If

        ' A single row goes straight to ValidaMatricula. Several rows are scanned to pick a
        ' contract.
        If Not subTab.EOF Then
            If subTab.RecordCount > 1 Then
                Do While Not subTab.EOF
                    ' Double bond: an active row whose matricula differs from an earlier active
                    ' one. Example: active 100/1 then active 200/1; at the second row
                    ' locUltFuncionario is 100, so 200/1 is chosen and locAviso is filled.
                    If IsNull(subTab("dtRescisao").Value) And locUltFuncionario > 0 And locUltFuncionario <> subTab("cdMatricula").Value Then
                        changeExiste = True
                    End If
                    If changeExiste Then
                        GoTo DefineMatricula
                    End If
                    If IsNull(subTab("dtRescisao").Value) Then
                        locUltFuncionario = subTab("cdMatricula").Value
                    End If

                    If Not IsNull(subTab("dtRescisao").Value) Then
                        LocDtRescisao = True
                    End If
                    subTab.MoveNext()
                Loop
                subTab.MoveFirst()

                ' Without a double bond, the cursor stops on the first active contract.
                ' LocDtRescisao records whether a dismissed one came before it. With no active
                ' contract the cursor ends at EOF.
                Do While Not subTab.EOF
                    If Not IsNull(subTab("dtRescisao").Value) Then
                        LocDtRescisao = True
                    End If

                    If IsNull(subTab("dtRescisao").Value) Then
                        Exit Do
                    End If
                    subTab.MoveNext()

                Loop
            End If

' Takes the matricula and contract from the row under the cursor.
DefineMatricula:
            If Not subTab.EOF Then
                LoccdMatricula = subTab("cdMatricula").Value
                locSqcontrato = subTab("sqContrato").Value
            End If

            ' The notice stores the record number, the amount and the matricula/contract that
            ' received it.
            If changeExiste Then
                locAviso = Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & "Funcionário com Duplo Vínculo. O valor " & Format6(locUltValor, "###,###,##0.00", 0, 0) & " foi importado para a Matrícula " & LoccdMatricula & "/" & CInt(locSqcontrato) & "."
            End If

            ' EOF here means every contract was scanned without an active one. If none was
            ' dismissed either, the record is reported as not found. Otherwise it rewinds to the
            ' first row to report the dismissed employee's name and skips to Fim.
            If subTab.EOF Then
                If Not LocDtRescisao Then
                    GoTo FuncionarioInexistente
                End If
                subTab.MoveFirst()
                FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & "Funcionário Demitido. Nome: " & subTab("nmFuncionario").Value & ". Valor no arquivo: " & Format6(locUltValor, "###,###,##0.00", 0, 0))
                glbTotalErros = glbTotalErros + 1
                subTab.Close()
                GoTo Fim

            Else
                LoccdMatricula = subTab("cdMatricula").Value
                locSqcontrato = subTab("sqContrato").Value
            End If

            GoTo ValidaMatricula
        End If

' Reached when no row matched or no CPF and keys were given. The message lists the matricula,
' contract, CPF, verba and amount.
FuncionarioInexistente:
        FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & "Não existe Funcionário com esse CPF cadastrado ou Matrícula " & LoccdMatricula & "/" & CInt(locSqcontrato) & " inválida. CPF: " & locnrCpf & ". Verba " & CInt(SubSqcontrato) & ". Valor no arquivo: " & Format6(locUltValor, "###,###,##0.00", 0, 0))
        glbTotalErros = glbTotalErros + 1
        subTab.Close()
        GoTo Fim

' Also reached for a single-row result. A dismissed row is accepted only if a swap to an active
' contract is possible.
ValidaMatricula:
        If subTab.EOF Then
            FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & "Código da Matrícula " & Space(21) & LoccdMatricula & "/" & CInt(locSqcontrato) & " Inválida ")
            glbTotalErros = glbTotalErros + 1
            subTab.Close()
            Exit Sub
        End If
        ' A dismissed contract is refused unless the contract was defaulted (SubCdTpPlano
        ' nonzero). In that case the first active contract of the same matricula is looked up.
        If IsDate6(subTab("dtRescisao").Value) Then

            If SubCdTpPlano <> 0 Then

                glbSQL = "Select cdMatricula, sqContrato, dtRescisao,cdVinculoEmpregaticio from Funcionario"
                glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                glbSQL = glbSQL & " and dtRescisao is null"
                glbSQL = glbSQL & " order by cdMatricula,sqContrato"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPENSNAPSHOT, glbPlataforma) Then
                    locProcessoCancelado = True
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then

                    ' The active contract is written into the sqcontrato entry and the record is
                    ' rebuilt from LeRegistro. This regenerates the INSERT values and the filter
                    ' with the new contract.
                    For SubArrayNrLinha = 0 To UBound6(TabTabelaDBArquivo, 1) - 1
                        If LCase(TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampo) = "sqcontrato" Then
                            TabTabelaDBArquivo(SubArrayNrLinha + 1).dsConteudoCampo = glbSnapShot("sqContrato").Value
                            locSqcontrato = glbSnapShot("sqContrato").Value
                            subTab.Close()
                            glbSnapShot.Close()
                            GoTo LeRegistro
                        End If
                    Next
                Else
                    FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & "Código da Matrícula " & Space(21) & LoccdMatricula & "/" & CInt(locSqcontrato) & " Funcionário Demitido")
                    glbTotalErros = glbTotalErros + 1
                    subTab.Close()
                    glbSnapShot.Close()
                    Exit Sub
                End If
                glbSnapShot.Close()
            Else
                FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & "Código da Matrícula " & Space(21) & LoccdMatricula & "/" & CInt(locSqcontrato) & " Funcionário Demitido")
                glbTotalErros = glbTotalErros + 1
                subTab.Close()
                Exit Sub
            End If
        End If

        ' The verba must be enabled in LocArrayVerbas. It must also not belong to the
        ' generated-movement process, the undue-payment refund type or the calendar installation;
        ' each case refuses the record.
        If LocArrayVerbas(SubSqcontrato) = 0 Then
            FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & "Código da verba inválido => " & CInt(SubSqcontrato))
            glbTotalErros = glbTotalErros + 1
            subTab.Close()
            Exit Sub
        End If

        If fugidVerbaMovimentoGerado(SubSqcontrato) Then
            FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "A verba " & CInt(SubSqcontrato) & " está vinculada ao tipo de processo Movimento Variável Gerado e não pode ser importada ")
            glbTotalErros = glbTotalErros + 1
            subTab.Close()
            Exit Sub
        End If

        If funVerbaRestPgtoIndevido(SubSqcontrato) Then
            FilePrintLine6(locNumeroArquivoErro, glbTotalRegistros & Space(6) & "A verba " & CInt(SubSqcontrato) & " está vinculada no Tipo de Restituição de Pagamento Indevido e não pode ser importada.")
            glbTotalErros = glbTotalErros + 1
            subTab.Close()
            Exit Sub
        End If

        If ProcuraArrayCalendario(SubSqcontrato) Then
            FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & "Verba não permitida está na Instalação do Calendário => Verba: " & CInt(SubSqcontrato) & " Matric. " & LoccdMatricula & "/" & CInt(locSqcontrato))
            glbTotalErros = glbTotalErros + 1
            subTab.Close()
            Exit Sub
        End If

        ' For verbas listed in LocVerbasFaltas the period comes from the employee's work scale.
        ' The start is read by supRetiraRetorno right after PeriodoApuracaoFaltas, and the end is
        ' that call's return. The month tested is the first of locDse's month, e.g. "15/3/2020"
        ' gives "01/03/2020".
        If InStr(LocVerbasFaltas, Format6(SubSqcontrato, "0000", 0, 0)) > 0 Then

            glbItemSelect = modComum.PeriodoApuracaoFaltas(subTab("CdEscalaTrabalho").Value)
            LocDataInicioApuracao = supRetiraRetorno()
            locDataFimApuracao = glbItemSelect
            If PeriodoApuracao("01/" & Format6(locDse, "mm/yyyy", 0, 0), "01/" & Format6(locDse, "mm/yyyy", 0, 0), LocDataInicioApuracao, locDataFimApuracao) Then
                If VerificaCalculoFechado(0, 9) Then
                    FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & "Cálculo Fechado para Lançamentos Matric. " & LoccdMatricula & "/" & CInt(locSqcontrato))
                    glbTotalErros = glbTotalErros + 1
                    subTab.Close()
                    Exit Sub
                End If
            End If
        ElseIf VerificaDataMovimentoFolha("01/" & Format6(locDse, "mm/yyyy", 0, 0), "01/" & Format6(locDse, "mm/yyyy", 0, 0)) Then
            If VerificaCalculoFechado(0, 9) Then

                FilePrintLine6(locNumeroArquivoErro, Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & "Cálculo Fechado para Lançamentos Matric. " & LoccdMatricula & "/" & CInt(locSqcontrato))
                glbTotalErros = glbTotalErros + 1
                subTab.Close()
                Exit Sub
            End If
        End If

        ' Everything from here to the commit is one transaction. Failures after this point reach
        ' supRollback through RegistroComErros.
        glbAcptTrans = supBeginTrans()

        ' locSQL still holds the CPF, verba, rectification and start-date filters collected above.
        ' It is reused for another query only after this select.
        glbSQL = "Select * from MovimentoFixo where cdMatricula =" & LoccdMatricula & " and sqContrato =" & CInt(locSqcontrato) & locSQL

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPENSNAPSHOT, glbPlataforma) Then

            locProcessoCancelado = True
            subTab.Close()
            snpWork.Close()
            Exit Sub
        End If
        LocRegistroDuplo = False
        ' An existing movement is deleted by matricula, contract, verba and
        ' locPrimeiraCompetencia, so the import replaces it rather than adding to it.
        If Not glbSnapShot.EOF Then
            glbSQL = "Delete MovimentoFixo "
            glbSQL = glbSQL & "Where"
            glbSQL = glbSQL & " CdMatricula = " & LoccdMatricula
            glbSQL = glbSQL & " And SqContrato = " & CInt(locSqcontrato)
            glbSQL = glbSQL & " And CdVerba = " & CInt(SubSqcontrato)
            glbSQL = glbSQL & " And DtInicioMovto = " & locPrimeiraCompetencia

            ' A delete failure is logged with a duplicate or raw message, but the method still
            ' continues to the insert.
            If Not supCreateRecordset(glbSQL, OpenRecordsetOPTIONS.mskExecDirect, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPENDYNASET, glbPlataforma) Then
                locNrErro.Value = Str6(Err().Number)
                If InStr(ErrorToString(), "violada") > 0 Or InStr(ErrorToString(), "duplicate") > 0 Then
                    LocRegistroDuplo = True
                    locDsErro = "Registro Duplo"
                Else
                    LocRegistroDuplo = False
                    locDsErro = ErrorToString()
                End If
                locNrRegistro.Value = Format6(Format6(Str6(Format6(glbTotalRegistros, "0000", 0, 0)), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
                FilePrintLine6(locNumeroArquivoErro, Format6(locNrRegistro.Value, "0000", 0, 0) & Space(6) & Mid(Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locDsErro)

                glbTotalErros = glbTotalErros + 1
            End If
        End If

        glbSnapShot.Close()

        ' cdPessoa is read before subTab is closed; nothing after the close may use subTab.
        cdPessoa = subTab("cdPessoa").Value
        subTab.Close()

        ' Keeps the first three values and drops the next two. It then inserts the resolved
        ' matricula and contract in their place. Example: "a,b,c,d,e,f," becomes "a,b,c,100,1,f,".
        ' This only lines up when those two columns are the fourth and fifth in the field table.
        locCampo = Mid(SQLConteudoCampo, 1, InStr(SQLConteudoCampo, ","))
        SQLConteudoCampo = Mid(SQLConteudoCampo, InStr(SQLConteudoCampo, ",") + 1)
        locCampo = locCampo & Mid(SQLConteudoCampo, 1, InStr(SQLConteudoCampo, ","))
        SQLConteudoCampo = Mid(SQLConteudoCampo, InStr(SQLConteudoCampo, ",") + 1)
        locCampo = locCampo & Mid(SQLConteudoCampo, 1, InStr(SQLConteudoCampo, ","))
        SQLConteudoCampo = Mid(SQLConteudoCampo, InStr(SQLConteudoCampo, ",") + 1)
        SQLConteudoCampo = Mid(SQLConteudoCampo, InStr(SQLConteudoCampo, ",") + 1)
        SQLConteudoCampo = Mid(SQLConteudoCampo, InStr(SQLConteudoCampo, ",") + 1)

        SQLConteudoCampo = locCampo & Val(LoccdMatricula) & "," & Val(locSqcontrato) & "," & SQLConteudoCampo

        ' When nrCpf is the last column, its value is cut back to the previous comma and replaced
        ' with locnrCpf. Example: "…,5,123," becomes "…,5,locnrCpf,".
        If Right(LocSubCampos, Len6("nrCpf,")) = "nrCpf," Then
            SQLConteudoCampo = Mid(SQLConteudoCampo, 1, Len6(SQLConteudoCampo) - 1)

            Do While Mid(SQLConteudoCampo, Len6(SQLConteudoCampo), 1) <> ","
                SQLConteudoCampo = Mid(SQLConteudoCampo, 1, Len6(SQLConteudoCampo) - 1)

            Loop
            SQLConteudoCampo = SQLConteudoCampo & locnrCpf & ","

        End If

        LocRegistroDuplo = False
        ' Both lists end with a comma, which is removed here before the INSERT into the table
        ' chosen in cboTabela.
        glbSQL = "Insert Into " & CType(cboTabela, ISUControl).Text & "("
        glbSQL = glbSQL & Mid(LocSubCampos, 1, Len6(LocSubCampos) - 1) & ")"
        glbSQL = glbSQL & " values (" & Mid(SQLConteudoCampo, 1, Len6(SQLConteudoCampo) - 1) & ")"

        ' A failed insert is logged as a duplicate, as an over-long indicator value, or as a
        ' generic insert failure. The method still goes on to DeletaCalculoMatricula and the
        ' commit step.
        If Not supCreateRecordset(glbSQL, OpenRecordsetOPTIONS.mskExecDirect, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPENDYNASET, glbPlataforma) Then
            locNrErro.Value = Str6(Err().Number)
            If InStr(ErrorToString(), "violada") > 0 Or InStr(ErrorToString(), "duplicate key") > 0 Then
                LocRegistroDuplo = True
                locDsErro = "Registro Duplo"
            ElseIf InStr(ErrorToString(), "would be truncated") Then
                LocRegistroDuplo = False
                locDsErro = "Valor referente ao campo de Indicador de Suspenso possui caracteres a mais do que o esperado (1)."
            Else
                LocRegistroDuplo = False
                locDsErro = "Erro ao inserir as informações de importação na tabela de movimento."
            End If

            locNrRegistro.Value = Format6(Format6(Str6(Format6(glbTotalRegistros, "0000", 0, 0)), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            FilePrintLine6(locNumeroArquivoErro, Format6(locNrRegistro.Value, "0000", 0, 0) & Space(6) & Mid(Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locDsErro)
            glbTotalErros = glbTotalErros + 1

        Else
            ' After a successful insert, salary history is generated from the employee's current
            ' Funcionario row for glbDtRef. Any failure in reading or generating goes to
            ' RegistroComErros and rolls back.
            LerMotivoEvolucaoSalarial()
            locSQL = "Select * from Funcionario"
            locSQL = locSQL & " where (cdMatricula =" & LoccdMatricula
            locSQL = locSQL & " and sqContrato =" & CInt(locSqcontrato) & ")"
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPENSNAPSHOT, glbPlataforma, snpWork) Then
                GoTo RegistroComErros
            Else

                If Not GeraHistoricoSalarial(LoccdMatricula, locSqcontrato, glbDtRef, snpWork("cdCargo").Value, snpWork("nrNivelCargo").Value, snpWork("cdFuncaoCargo").Value, locMotivo, 0, snpWork("nrSequenciaFaixa").Value, snpWork("cdGrupoFaixaSalarial").Value, snpWork("cdEstruturaSalarial").Value, "", "", False, snpWork("tpPagamento").Value, 0, 9, False, 0, False) Then
                    GoTo RegistroComErros
                End If
                snpWork.Close()
            End If
        End If

        ' Runs whether or not the insert succeeded and clears the employee's calculation for
        ' glbDtRef.
        DeletaCalculoMatricula(glbCdPessoa, LoccdMatricula, locSqcontrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)

        ' Only non-duplicate records add their amount to the imported total.
        If Not LocRegistroDuplo Then locSomaImportados = locSomaImportados + locUltValor

        ' The commit happens only after this update succeeds. It affects every MovimentoFixo row
        ' with a null inRescisao, not only this record's. A failure falls through to the rollback
        ' below.
        glbSQL = "UPDATE MovimentoFixo SET inRescisao = -1 WHERE inRescisao IS NULL"

        If Not supCreateRecordset(glbSQL, OpenRecordsetOPTIONS.mskExecDirect, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOPENDYNASET, glbPlataforma) Then
        Else
            glbAcptTrans = supCommitTrans()
            Exit Sub
        End If

' Rolls back and logs the error number and translated text. The field name column comes from the
' entry at the current SubArrayNrLinha.
RegistroComErros:

        glbAcptTrans = supRollback()
        locNrRegistro.Value = Format6(Format6(Str6(Format6(glbTotalRegistros, "0000", 0, 0)), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        locNrErro.Value = Str6(Err().Number)
        locDsErro = supRetornaErroTraduzido(Err(), False)
        FilePrintLine6(locNumeroArquivoErro, Format6(locNrRegistro.Value, "0000", 0, 0) & Space(6) & Mid(TabTabelaDBArquivo(SubArrayNrLinha + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locDsErro)

        glbTotalErros = glbTotalErros + 1

' Exit point for records already logged on paths that closed subTab themselves.
Fim:

    End Sub
End Class
