' Builds the trailer records (record type 3) of an accounting integration file and stores each one
' as a row in a work table. MontaLinhaTrailer reads the layout rows for the chosen formatting and
' integration type, ordered by line and column. For each layout line it fills a character buffer
' position by position, joins the buffer into one string, and inserts that string together with
' the break-field values held in ArrayQuebraCampo. Field content comes from class state that must
' already be set when the method runs: locValorTotal, locTotalLancamentos, locNrBytesRegistro, the
' current movement row in snpMovimentoContabilidade, and LocNomeTabelaWork.
' funCodigoSomenteDigitos checks the two screen codes before they are concatenated into SQL.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports GP.DAO
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.Versioning
Imports SULibrary


Partial Public Class clrIntegracaoContabil
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Produces one work-table row for each distinct nrLinha among the type-3 layout rows. A failed
    ''' query exits at once, and rows already inserted by earlier iterations stay in the work table.
    ''' </summary>
    Private Sub MontaLinhaTrailer()
        Dim LocValorCampo As Short
        Dim DAORecordset1 As VBLibrary.DAORecordset
        ' Both screen codes go straight into the SQL text below, so the method does nothing unless
        ' each one is made only of digits.
        If Not funCodigoSomenteDigitos(mskCdFormatacao.Text) Or Not funCodigoSomenteDigitos(mskcdtipointegracao.Text) Then Exit Sub
        glbSQL = "SELECT * FROM FormatacaoArquivoIntegracao WHERE cdFormatacao = " & mskCdFormatacao.Text
        glbSQL = glbSQL & " AND cdTipoFormatacao = " & mskcdtipointegracao.Text
        ' Sorting by nrLinha and then nrColuna lets the inner loop treat consecutive rows that
        ' share an nrLinha as the fields of one output line.
        glbSQL = glbSQL & " and cdTipoRegistro = 3 ORDER BY nrLinha, nrColuna"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then Exit Sub

        If snpWork.EOF = False Then
            ReDim LinhaTrabalho(locNrBytesRegistro)

            Do While snpWork.EOF = False
                Dim I As Short
                Dim locNrLinhaAtual As Short
                Dim locCdCampoAtual As Object
                Dim locLinhaAtual As Short
                Dim locCont As Short

                locNrLinhaAtual = CShort(snpWork("nrLinha").Value)

                ' The buffer is re-dimensioned for every output line, with indices 0 through
                ' locNrBytesRegistro, so characters from the previous trailer line never carry
                ' over.
                ReDim LinhaTrabalho(locNrBytesRegistro)

                ' Consumes layout rows while they belong to the current nrLinha. The explicit EOF
                ' exit after MoveNext keeps this condition from reading nrLinha past the last row.
                Do While locNrLinhaAtual = snpWork("nrLinha").Value

                    ' Codes 9001 to 9999 write straight into the buffer in their own branches. The
                    ' remaining codes only set locCampoTrabalho, which the tpCampo block after
                    ' this chain places in the line when cdCampo is below 8000.
                    locCdCampoAtual = snpWork("cdCampo").Value
                    '|Inicio Tratamento Data Processamento							|
                    '|_______________________________________________________________|
                    If locCdCampoAtual = 9001 Then
                        ' Processa a data do processamento do arquivo
                        MontaDataProcessamento()
                        ' After MontaDataProcessamento runs, the uppercased dsMascaraCampo mask
                        ' goes through funTiraMascaraData and is used to format locData. Exactly
                        ' nrTamanhoCampo characters are then copied from column nrColuna onward.
                        Me.LocMascara = funTiraMascaraData(UCase(snpWork("dsMascaraCampo").Value))
                        locData = VBLibrary.VB6Methods.Format6(locData, Me.LocMascara, 0, 0)

                        locLinhaAtual = CShort(snpWork("nrColuna").Value)
                        LocValorCampo = snpWork("nrTamanhoCampo").Value
                        For locCont = 1 To LocValorCampo
                            LinhaTrabalho(locLinhaAtual) = Mid(locData, locCont, 1)
                            locLinhaAtual = locLinhaAtual + 1
                        Next
                        '|Inicio Tratamento de Hora Atual								|
                        '|_______________________________________________________________|
                    ElseIf locCdCampoAtual = 9002 Then
                        ' Same pattern as the date field, but the current time from Now is
                        ' formatted with the mask returned by funTiraMascaraHora.
                        Me.LocMascara = funTiraMascaraHora(UCase(snpWork("dsMascaraCampo").Value))
                        locDataGravacao = VBLibrary.VB6Methods.Format6(Now, Me.LocMascara, 0, 0)

                        locLinhaAtual = CShort(snpWork("nrColuna").Value)
                        LocValorCampo = snpWork("nrTamanhoCampo").Value
                        For locCont = 1 To LocValorCampo
                            LinhaTrabalho(locLinhaAtual) = Mid(locDataGravacao, locCont, 1)
                            locLinhaAtual = locLinhaAtual + 1
                        Next
                        '|Tratar Zeros												|
                        '|_______________________________________________________________|
                    ElseIf locCdCampoAtual = 9003 Then
                        ' Filler fields write nrTamanhoCampo copies of a fixed character from
                        ' nrColuna onward: zeros for 9003 and blanks for 9004.
                        locLinhaAtual = CShort(snpWork("nrColuna").Value)
                        LocValorCampo = snpWork("nrTamanhoCampo").Value
                        For locCont = 1 To LocValorCampo
                            LinhaTrabalho(locLinhaAtual) = "0"
                            locLinhaAtual = locLinhaAtual + 1
                        Next
                        '|Tratar Brancos											|
                        '|_______________________________________________________________|
                    ElseIf locCdCampoAtual = 9004 Then
                        locLinhaAtual = CShort(snpWork("nrColuna").Value)
                        LocValorCampo = snpWork("nrTamanhoCampo").Value
                        For locCont = 1 To LocValorCampo
                            LinhaTrabalho(locLinhaAtual) = " "
                            locLinhaAtual = locLinhaAtual + 1
                        Next
                        '|Tratar Valor Total											|
                        '|_______________________________________________________________|
                    ElseIf locCdCampoAtual = 9005 Then
                        'Verifica se tem mascara para formatacao do numero
                        If IsNullOrEmpty(snpWork("dsMascaraCampo").Value) = False Then
                            ' A mask containing a dot formats locValorTotal unchanged.
                            If InStr(snpWork("dsMascaraCampo").Value, ".") > 0 Then
                                locCampoTrabalho = VBLibrary.VB6Methods.Format6(locValorTotal, snpWork("dsMascaraCampo").Value, 0, 0)
                            Else
                                ' With a comma instead, the first comma in the mask is swapped for
                                ' a dot before formatting, and the first comma of the formatted
                                ' result is then turned into a dot.
                                If InStr(snpWork("dsMascaraCampo").Value, ",") > 0 Then
                                    glbParametro = snpWork("dsMascaraCampo").Value
                                    Mid(glbParametro, InStr(glbParametro, ","), 1) = "."
                                    locCampoTrabalho = VBLibrary.VB6Methods.Format6(locValorTotal, glbParametro, 0, 0)
                                    Mid(locCampoTrabalho, InStr(locCampoTrabalho, ","), 1) = "."
                                Else
                                    ' With no separator the value is scaled by 100, so its two
                                    ' decimals become implied digits: 12.34 becomes 1234 before
                                    ' the mask is applied.
                                    locCampoTrabalho = VBLibrary.VB6Methods.Format6(locValorTotal * 100, snpWork("dsMascaraCampo").Value, 0, 0)
                                End If
                            End If
                        Else
                            locCampoTrabalho = Trim(VBLibrary.VB6Methods.Str6(locValorTotal))
                        End If
                        locLinhaAtual = CShort(snpWork("nrColuna").Value)
                        locCont = 0
                        LocValorCampo = snpWork("nrTamanhoCampo").Value
                        For I = 1 To LocValorCampo
                            'Tratamento para alinhamento a esquerda
                            If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpWork("nrTamanhoCampo").Value - I Then
                                LinhaTrabalho(locLinhaAtual) = "0"
                            Else
                                locCont = locCont + 1
                                LinhaTrabalho(locLinhaAtual) = Mid(locCampoTrabalho, locCont, 1)
                            End If
                            locLinhaAtual = locLinhaAtual + 1
                        Next
                        '|Tratar Valor Total de Lançamentos							|
                        '|_______________________________________________________________|
                    ElseIf locCdCampoAtual = 9007 Then
                        ' The entry count is written with the same zero-padded right alignment as
                        ' the total value.
                        locCampoTrabalho = Trim(VBLibrary.VB6Methods.Str6(locTotalLancamentos))
                        locLinhaAtual = CShort(snpWork("nrColuna").Value)
                        locCont = 0
                        LocValorCampo = snpWork("nrTamanhoCampo").Value
                        For I = 1 To LocValorCampo
                            'Tratamento para alinhamento a esquerda
                            If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpWork("nrTamanhoCampo").Value - I Then
                                LinhaTrabalho(locLinhaAtual) = "0"
                            Else
                                locCont = locCont + 1
                                LinhaTrabalho(locLinhaAtual) = Mid(locCampoTrabalho, locCont, 1)
                            End If
                            locLinhaAtual = locLinhaAtual + 1
                        Next
                        '|Caso  Designer														|
                        '|_______________________________________________________________|
                    ElseIf locCdCampoAtual = 9999 Then
                        locCampoTrabalho = Trim(UCase(snpWork("dsCampo").Value))
                        locCampoTrabalho = funTiraAcentuacao(locCampoTrabalho)
                        locLinhaAtual = CShort(snpWork("nrColuna").Value)
                        LocValorCampo = snpWork("nrTamanhoCampo").Value
                        For locCont = 1 To LocValorCampo
                            ' The literal text of dsCampo is copied character by character into
                            ' nrTamanhoCampo positions starting at nrColuna.
                            LinhaTrabalho(locLinhaAtual) = Mid(snpWork("dsCampo").Value, locCont, 1)
                            locLinhaAtual = locLinhaAtual + 1
                        Next
                        '#################################################################
                    ElseIf locCdCampoAtual = 1014 Then
                        ' The integration level is only stored in locCampoTrabalho; the tpCampo
                        ' block places it.
                        locCampoTrabalho = LocNrNivelIntegracao
                    ElseIf locCdCampoAtual = 1016 Then
                        ' Starts from blanks as wide as the nrTamanhoCampo of
                        ' snpFormatacaoArquivo, so the field stays blank when no mapping is found.
                        locCampoTrabalho = VBLibrary.VB6Methods.String6(snpFormatacaoArquivo("nrTamanhoCampo").Value, " ")
                        ' Finds the variable rows for the current movement's verba, accounting
                        ' location and classification type. The variable table name is built from
                        ' the integration type code.
                        glbSQL = "Select * from Variavel" & Me.mskcdtipointegracao.Text & ",CampoBaseDadosIntegracao"
                        glbSQL = glbSQL & " where cdVerba =" & snpMovimentoContabilidade("cdVerba").Value
                        glbSQL = glbSQL & " and CdLocalContabil =" & snpMovimentoContabilidade("cdLocalContabil").Value
                        glbSQL = glbSQL & " and CdTipoClassificacao ='" & Replace(snpMovimentoContabilidade("CdTipoClassificacao").Value & "", "'", "''") & "'"

                        ' Debit movements ("D") match rows flagged InDebito = -1, which is the VB
                        ' value of True, and InCredito = 0. Any other nature matches the credit
                        ' flags instead.
                        If snpMovimentoContabilidade("tpNatureza").Value = "D" Then
                            glbSQL = glbSQL & " and InDebito = -1"
                            glbSQL = glbSQL & " and InCredito = 0"
                        Else
                            glbSQL = glbSQL & " and InDebito = 0"
                            glbSQL = glbSQL & " and InCredito = -1"
                        End If

                        glbSQL = glbSQL & " and cdCampo =" & snpFormatacaoArquivo("cdCampo").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, DAORecordset1) Then Exit Sub

                        If DAORecordset1.EOF = False Then
                            ' When a mapping exists, this looks up how the field is identified for
                            ' the integration type.
                            glbSQL = "Select * from VariavelCampo "
                            glbSQL = glbSQL & " where VariavelCampo.cdVariavelTipo = " & Me.mskcdtipointegracao.Text
                            glbSQL = glbSQL & " and VariavelCampo.nrVariavelCampo = " & snpWork("cdCampo").Value

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork1) Then Exit Sub

                            If snpWork1.EOF = False Then
                                glbSQL = "Select * from VariavelTabelaCampo "
                                glbSQL = glbSQL & " where VariavelTabelaCampo.cdVariavelTipo = " & Me.mskcdtipointegracao.Text
                                glbSQL = glbSQL & " and VariavelTabelaCampo.nrVariavelCampo = " & snpWork("vlConteudo").Value
                                ' The part of dsIdentificacaoCampo after its first dot, up to 7
                                ' characters, names a column of the current layout row. That
                                ' column's trimmed value is the table-field code translated into
                                ' dsTabelaCampo.
                                glbSQL = glbSQL & " and VariavelTabelaCampo.cdTabelaCampo = '" & Replace(Trim(snpWork(Mid(snpWork1("dsIdentificacaoCampo").Value, InStr(snpWork1("dsIdentificacaoCampo").Value, ".") + 1, 7)).Value), "'", "''") & "'"
                                ' Called without a recordset argument, so the result is read from
                                ' glbSnapShot.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

                                If glbSnapShot.EOF = False Then
                                    locCampoTrabalho = glbSnapShot("dsTabelaCampo").Value
                                End If
                                glbSnapShot.Close()
                            End If
                            snpWork1.Close()
                        End If
                        DAORecordset1.Close()
                    ElseIf snpWork("cdCampo").Value > 1000 And snpWork("cdCampo").Value < 2000 Then
                        ' Codes 1001 to 1999 are turned into a column name of
                        ' CampoBaseDadosIntegracao through BuscaDescricao, and that column is read
                        ' from the current movement row.
                        locCampoTrabalho = snpMovimentoContabilidade(BuscaDescricao("CampoBaseDadosIntegracao", snpWork("cdCampo").Value, "cdCampo", "nmCampo", "")).Value
                    Else
                        ' Any other code is resolved through Variavel joined with VariavelCampo,
                        ' using the same movement and debit/credit filters plus the integration
                        ' type and field number.
                        glbSQL = "Select * from Variavel" & Me.mskcdtipointegracao.Text & ",VariavelCampo"
                        glbSQL = glbSQL & " where cdVerba =" & snpMovimentoContabilidade("cdVerba").Value
                        glbSQL = glbSQL & " and CdLocalContabil =" & snpMovimentoContabilidade("cdLocalContabil").Value
                        glbSQL = glbSQL & " and CdTipoClassificacao ='" & Replace(snpMovimentoContabilidade("CdTipoClassificacao").Value & "", "'", "''") & "'"

                        If snpMovimentoContabilidade("tpNatureza").Value = "D" Then
                            glbSQL = glbSQL & " and InDebito = -1"
                            glbSQL = glbSQL & " and InCredito = 0"
                        Else
                            glbSQL = glbSQL & " and InDebito = 0"
                            glbSQL = glbSQL & " and InCredito = -1"
                        End If

                        glbSQL = glbSQL & " and cdVariavelTipo =" & Me.mskcdtipointegracao.Text
                        glbSQL = glbSQL & " and nrVariavelCampo =" & snpWork("cdCampo").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

                        If glbSnapShot.EOF = False Then
                            ' The value comes from the column named by the text after the dot in
                            ' dsIdentificacaoCampo, up to 7 characters.
                            locCampoTrabalho = glbSnapShot(Mid(glbSnapShot("dsIdentificacaoCampo").Value, InStr(glbSnapShot("dsIdentificacaoCampo").Value, ".") + 1, 7)).Value
                        End If
                        glbSnapShot.Close()
                    End If
                    '#################################################################
                    If snpWork("cdCampo").Value < 8000 Then
                        locLinhaAtual = snpWork("nrColuna").Value
                        Select Case snpWork("tpCampo").Value
                            Case "A"
                                LocValorCampo = snpWork("nrTamanhoCampo").Value
                                For locCont = 1 To LocValorCampo
                                    ' For type "A" the text is left-aligned: it is padded with
                                    ' blanks, and anything longer than nrTamanhoCampo is cut on
                                    ' the right.
                                    If locCont > VBLibrary.VB6Methods.Len6(locCampoTrabalho) Then
                                        LinhaTrabalho(locLinhaAtual) = " "
                                    Else
                                        LinhaTrabalho(locLinhaAtual) = Mid(locCampoTrabalho, locCont, 1)
                                    End If
                                    locLinhaAtual = locLinhaAtual + 1
                                Next

                            Case "N"
                                locCont = 0
                                LocValorCampo = snpWork("nrTamanhoCampo").Value
                                For I = 1 To LocValorCampo
                                    'Tratamento para alinhamento a esquerda
                                    If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpWork("nrTamanhoCampo").Value - I Then
                                        LinhaTrabalho(locLinhaAtual) = "0"
                                    Else
                                        locCont = locCont + 1
                                        LinhaTrabalho(locLinhaAtual) = Mid(locCampoTrabalho, locCont, 1)
                                    End If
                                    locLinhaAtual = locLinhaAtual + 1
                                Next

                            Case "D"
                                locCont = 0
                                LocValorCampo = snpWork("nrTamanhoCampo").Value
                                For I = 1 To LocValorCampo
                                    'Tratamento para alinhamento a esquerda
                                    If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpWork("nrTamanhoCampo").Value - I Then
                                        LinhaTrabalho(locLinhaAtual) = "0"
                                    Else
                                        locCont = locCont + 1
                                        LinhaTrabalho(locLinhaAtual) = Mid(locCampoTrabalho, locCont, 1)
                                    End If
                                    locLinhaAtual = locLinhaAtual + 1
                                Next
                            Case "H"
                                locCont = 0
                                LocValorCampo = snpWork("nrTamanhoCampo").Value
                                For I = 1 To LocValorCampo
                                    'Tratamento para alinhamento a esquerda
                                    If VBLibrary.VB6Methods.Len6(locCampoTrabalho) - 1 < snpWork("nrTamanhoCampo").Value - I Then
                                        LinhaTrabalho(locLinhaAtual) = "0"
                                    Else
                                        locCont = locCont + 1
                                        LinhaTrabalho(locLinhaAtual) = Mid(locCampoTrabalho, locCont, 1)
                                    End If
                                    locLinhaAtual = locLinhaAtual + 1
                                Next
                        End Select
                    End If

                    snpWork.MoveNext()
                    If snpWork.EOF = True Then Exit Do
                Loop

                ' Joins buffer slots 0 through locNrBytesRegistro into the finished line.
                LinhaArquivo = ""
                For I = 0 To locNrBytesRegistro
                    LinhaArquivo = LinhaArquivo & LinhaTrabalho(I)
                Next
                'Grava Linha na Work
                glbSQL = "insert into " & LocNomeTabelaWork & " (cdTipoRegistro,"
                ' glbParametro starts with an opening quote, and each break value adds itself plus
                ' "','". With break values A and B the statement ends with values
                ' ('3','A','B','<line>'), matching the column list, which runs from cdTipoRegistro
                ' through the break columns to dsConteudo.
                glbParametro = "'"

                ' ArrayQuebraCampo is read from index 1 upward; element 0 is not included in the
                ' insert.
                For I = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayQuebraCampo, 1)
                    glbSQL = glbSQL & ArrayQuebraCampo(I).campo1 & ","
                    glbParametro = glbParametro & Replace(ArrayQuebraCampo(I).campo2 & "", "'", "''") & "','"
                Next
                glbSQL = glbSQL & "dsConteudo) values ('3'," & glbParametro & Replace(LinhaArquivo, "'", "''") & "')"

                ' The insert runs against the work database rather than the company database that
                ' holds the layout.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execucao, glbPlataforma) Then Exit Sub
            Loop
        End If
        ' Only the layout recordset is closed here; the lookup recordsets are closed inside the
        ' branches that open them.
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Returns False at the first character outside 0-9 after trimming, so signs, blanks inside the
    ''' text and separators are rejected. Empty or all-blank text returns True because the loop has
    ''' nothing to check.
    ''' </summary>
    Private Shared Function funCodigoSomenteDigitos(ByVal texto As String) As Boolean
        Dim locTexto As String = Trim(texto & "")
        For Each c As Char In locTexto
            If c < "0"c OrElse c > "9"c Then Return False
        Next
        Return True
    End Function
End Class
