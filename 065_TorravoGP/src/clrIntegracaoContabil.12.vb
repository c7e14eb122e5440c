' Builds the header records (cdTipoRegistro 1) of a fixed-width accounting integration file from
' the layout rows stored in FormatacaoArquivoIntegracao. Layout rows are read in nrLinha, nrColumn
' order. Each group of rows with the same nrLinha fills the character array LinhaTrabalho position
' by position, and the result is joined into LinhaArquivo and inserted into the work table named
' by LocNomeTabelaWork. Before this runs, the shared state it reads must already be set:
' locValorTotal, locTotalLancamentos, locNrBytesRegistro, ArrayQuebraCampo, and the current row of
' snpMovimentoContabilidade. Lookups that pass no recordset argument to supCreateRecordset read
' their result from glbSnapShot.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrIntegracaoContabil
    Inherits SULibrary.SUControlador



    '	Variáveis definidas no objeto				

    Private Sub MontaLinhaHeader()
        Dim ContLinha As Short
        Dim ContBytes As Short
        Dim locNrLinha As Short
        Dim ContCampo As Short
        Dim snpAuxiliar As VBLibrary.DAORecordset

        ' Both codes are concatenated unquoted into numeric SQL comparisons, and the integration
        ' type also forms part of the table name Variavel<type>, so anything other than plain
        ' digits stops the header build before any query runs.
        If Not funSomenteDigitos(mskCdFormatacao.Text) OrElse Not funSomenteDigitos(mskcdtipointegracao.Text) Then
            Exit Sub
        End If

        glbSQL = "SELECT * FROM FormatacaoArquivoIntegracao WHERE cdFormatacao = " & mskCdFormatacao.Text
        glbSQL = glbSQL + " AND cdTipoFormatacao = " & mskcdtipointegracao.Text
        glbSQL = glbSQL + " and cdTipoRegistro = 1 ORDER BY nrLinha, nrColuna"
        If Not supCreateRecordset(glbSQL, _
                 0, _
                 glbDataBaseEmpresa, _
                 glbDatabaseEmpresaODBC, _
                 TipoRecordset.dbOpenDynaset, _
                 glbPlataforma, _
                 snpWork) Then
            Exit Sub
        End If
        ' With no header layout defined, nothing is written for the header and the recordset is
        ' released.
        If snpWork.EOF = True Then
            snpWork.Close()
            Exit Sub
        End If
        ReDim LinhaTrabalho(locNrBytesRegistro)
        Do While snpWork.EOF = False
            locNrLinha = snpWork("nrLinha").Value
            ' ReDim without Preserve resets every slot to Nothing for each new physical line, so
            ' positions no layout row touches add nothing when the line is concatenated.
            ReDim LinhaTrabalho(locNrBytesRegistro)
            ' Inner loop consumes consecutive layout rows of the same nrLinha, and the EOF test at
            ' the bottom stops it before nrLinha is read past the last row.
            Do While locNrLinha = snpWork("nrLinha").Value
                ' Select Case takes the first matching branch, so the specific codes 1014 and 1016
                ' win over the 1001 To 1999 range, and codes from 9000 up write their bytes
                ' directly instead of going through the tpCampo alignment below.
                Select Case snpWork("cdCampo").Value
                    Case 9001  ' DATA BASE
                        ' MontaDataProcessamento is called first so that locData holds the
                        ' processing date, which is then formatted with the field mask.
                        Call MontaDataProcessamento()
                        LocMascara = funTiraMascaraData(UCase(snpWork("dsMascaraCampo").Value))
                        locData = Format6(locData, LocMascara)
                        ContCampo = snpWork("nrColuna").Value
                        For ContBytes = 1 To snpWork("nrTamanhoCampo").Value
                            LinhaTrabalho(ContCampo) = Mid(locData, ContBytes, 1)
                            ContCampo = ContCampo + 1
                        Next ContBytes
                    Case 9002 ' Hora CORRENTE DO PROCESSAMENTO
                        LocMascara = funTiraMascaraHora(UCase(snpWork("dsMascaraCampo").Value))
                        locDataGravacao = Format6(Now, LocMascara)
                        ContCampo = snpWork("nrColuna").Value
                        For ContBytes = 1 To snpWork("nrTamanhoCampo").Value
                            LinhaTrabalho(ContCampo) = Mid(locDataGravacao, ContBytes, 1)
                            ContCampo = ContCampo + 1
                        Next ContBytes
                    Case 9003 ' Filler Zeros
                        ContCampo = snpWork("nrColuna").Value
                        For ContBytes = 1 To snpWork("nrTamanhoCampo").Value
                            LinhaTrabalho(ContCampo) = "0"
                            ContCampo = ContCampo + 1
                        Next ContBytes
                    Case 9004 ' Filler Branco
                        ContCampo = snpWork("nrColuna").Value
                        For ContBytes = 1 To snpWork("nrTamanhoCampo").Value
                            LinhaTrabalho(ContCampo) = " "
                            ContCampo = ContCampo + 1
                        Next ContBytes

                    Case 9005 ' Valor total dos lancamentos
                        If IsNullOrEmpty(snpWork("dsMascaraCampo").Value) = False Then
                            ' A mask containing "." is applied to the total as is.
                            If InStr(snpWork("dsMascaraCampo").Value, ".") > 0 Then
                                locCampoTrabalho = Format6(locValorTotal, snpWork("dsMascaraCampo").Value)
                            Else
                                ' With only a comma in the mask, the comma is turned into "." so
                                ' Format6 treats it as the decimal point, and the first comma of
                                ' the formatted text is then rewritten as ".".
                                If InStr(snpWork("dsMascaraCampo").Value, ",") > 0 Then
                                    glbParametro = snpWork("dsMascaraCampo").Value
                                    Mid(glbParametro, InStr(glbParametro, ","), 1) = "."
                                    locCampoTrabalho = Format6(locValorTotal, glbParametro)
                                    Mid(locCampoTrabalho, InStr(locCampoTrabalho, ","), 1) = "."
                                Else
                                    ' A mask with no separator means two implied decimals, for
                                    ' example 12.34 becomes 1234 before formatting.
                                    locCampoTrabalho = Format6(locValorTotal * 100, snpWork("dsMascaraCampo").Value)
                                End If
                            End If
                        Else
                            locCampoTrabalho = Trim(Str6(locValorTotal))
                        End If
                        ContLinha = 0
                        For ContBytes = 1 To snpWork("nrTamanhoCampo").Value
                            ' Right-aligns with zero padding: with length 3 and width 5, the
                            ' condition 2 < 4 and 2 < 3 writes "0", "0", then characters 1 to 3,
                            ' giving "00123". A value longer than the width keeps only its first
                            ' characters, since the condition is then always false.
                            If Len6(locCampoTrabalho) - 1 < snpWork("nrTamanhoCampo").Value - ContBytes Then
                                LinhaTrabalho(ContCampo) = "0"
                            Else
                                ContLinha = ContLinha + 1
                                LinhaTrabalho(ContCampo) = Mid(locCampoTrabalho, ContLinha, 1)
                            End If
                            ContCampo = ContCampo + 1
                        Next ContBytes
                    Case 9007  ' Total de lancamentos
                        ' Same right-aligned, zero-padded layout as the total above, applied to
                        ' the entry count.
                        locCampoTrabalho = Trim(Str6(locTotalLancamentos))
                        ContLinha = 0
                        For ContBytes = 1 To snpWork("nrTamanhoCampo").Value
                            If Len6(locCampoTrabalho) - 1 < snpWork("nrTamanhoCampo").Value - ContBytes Then
                                LinhaTrabalho(ContCampo) = "0"
                            Else
                                ContLinha = ContLinha + 1
                                LinhaTrabalho(ContCampo) = Mid(locCampoTrabalho, ContLinha, 1)
                            End If
                            ContCampo = ContCampo + 1
                        Next ContBytes
                    Case 9999  ' Constante
                        locCampoTrabalho = Trim(UCase(snpWork("dsCampo").Value))
                        locCampoTrabalho = funTiraAcentuacao(locCampoTrabalho)
                        ContCampo = snpWork("nrColuna").Value
                        For ContBytes = 1 To snpWork("nrTamanhoCampo").Value
                            LinhaTrabalho(ContCampo) = Mid(snpWork("dsCampo").Value, ContBytes, 1)
                            ContCampo = ContCampo + 1
                        Next ContBytes
                    Case 1014 ' Nivel de Quebra
                        ' Only sets locCampoTrabalho; the bytes are placed by the tpCampo
                        ' alignment after the Select.
                        locCampoTrabalho = CStr(LocNrNivelIntegracao)
                    Case 1016 ' Conta contabil
                        ' Starts as blanks of the field width, so the account stays blank if any
                        ' lookup step below finds nothing.
                        locCampoTrabalho = String6(snpWork("nrTamanhoCampo").Value, " ")
                        ' First step: finds the Variavel<type> row for the current movement's
                        ' verba, accounting location and classification. InDebito and InCredito
                        ' are compared with -1 and 0 (the boolean True/False encoding), chosen by
                        ' whether tpNatureza is "D" (debit) or anything else (credit).
                        glbSQL = "Select * from Variavel" & mskcdtipointegracao.Text & ",CampoBaseDadosIntegracao"
                        glbSQL = glbSQL + " where cdVerba =" & snpMovimentoContabilidade("cdVerba").Value
                        glbSQL = glbSQL + " and CdLocalContabil =" & snpMovimentoContabilidade("cdLocalContabil").Value
                        glbSQL = glbSQL + " and CdTipoClassificacao ='" & Replace(snpMovimentoContabilidade("CdTipoClassificacao").Value & "", "'", "''") & "'"
                        If snpMovimentoContabilidade("tpNatureza").Value = "D" Then
                            glbSQL = glbSQL + " and InDebito = -1"
                            glbSQL = glbSQL + " and InCredito = 0"
                        Else
                            glbSQL = glbSQL + " and InDebito = 0"
                            glbSQL = glbSQL + " and InCredito = -1"
                        End If
                        glbSQL = glbSQL + " and cdCampo =" & snpWork("cdCampo").Value
                        If Not supCreateRecordset(glbSQL, _
                                            0, _
                                            glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, _
                                            TipoRecordset.dbOpenDynaset, _
                                            glbPlataforma, _
                                            snpAuxiliar) Then
                            Exit Sub
                        End If
                        If snpAuxiliar.EOF = False Then
                            ' Second step: the VariavelCampo row whose number is the layout's
                            ' vlConteudo tells which column of the first result holds the lookup
                            ' key.
                            glbSQL = "Select * from VariavelCampo "
                            glbSQL = glbSQL + " where VariavelCampo.cdVariavelTipo = " & mskcdtipointegracao.Text
                            glbSQL = glbSQL + " and VariavelCampo.nrVariavelCampo = " & snpWork("vlConteudo").Value
                            If Not supCreateRecordset(glbSQL, _
                                             0, _
                                             glbDataBaseEmpresa, _
                                             glbDatabaseEmpresaODBC, _
                                             TipoRecordset.dbOpenDynaset, _
                                             glbPlataforma, _
                                             snpWork1) Then
                                Exit Sub
                            End If
                            If snpWork1.EOF = False Then

                                glbSQL = "Select * from VariavelTabelaCampo "
                                glbSQL = glbSQL + " where VariavelTabelaCampo.cdVariavelTipo = " & mskcdtipointegracao.Text
                                glbSQL = glbSQL + " and VariavelTabelaCampo.nrVariavelCampo = " & snpWork("vlConteudo").Value
                                ' The key's column name is the text after the first "." in
                                ' dsIdentificacaoCampo, up to 7 characters; "X.cdConta1" yields
                                ' "cdConta". With no dot, InStr returns 0, so the first 7
                                ' characters are used. The key is then matched against
                                ' cdTabelaCampo to get dsTabelaCampo.
                                glbSQL = glbSQL + " and VariavelTabelaCampo.cdTabelaCampo = " & "'" & Replace(Trim(snpAuxiliar(Mid(snpWork1("dsIdentificacaoCampo").Value, (InStr(snpWork1("dsIdentificacaoCampo").Value, ".") + 1), 7)).Value), "'", "''") & "'"
                                If Not supCreateRecordset(glbSQL, _
                                       0, _
                                       glbDataBaseEmpresa, _
                                       glbDatabaseEmpresaODBC, _
                                       TipoRecordset.dbOpenDynaset, _
                                       glbPlataforma) Then
                                    Exit Sub
                                End If
                                If glbSnapShot.EOF = False Then
                                    locCampoTrabalho = glbSnapShot("dsTabelaCampo").Value
                                End If
                                ' glbSnapShot is closed here, inside the VariavelCampo branch,
                                ' because only that path opened it.
                                glbSnapShot.Close()
                            End If
                            snpWork1.Close()
                        End If
                        snpAuxiliar.Close()
                    Case 1001 To 1999
                        ' For other codes in this range, nmCampo in CampoBaseDadosIntegracao gives
                        ' the name of the movement column whose value is copied.
                        locCampoTrabalho = snpMovimentoContabilidade(BuscaDescricao("CampoBaseDadosIntegracao", snpWork("cdCampo").Value, "cdCampo", "nmCampo", "")).Value
                    Case Else
                        ' Any remaining code is treated as a variable number. The value comes from
                        ' the column named in dsIdentificacaoCampo, using the same after-the-dot,
                        ' 7-character rule, of the matching Variavel<type> and VariavelCampo row.
                        glbSQL = "Select * from Variavel" & mskcdtipointegracao.Text & ",VariavelCampo"
                        glbSQL = glbSQL + " where cdVerba =" & snpMovimentoContabilidade("cdVerba").Value
                        glbSQL = glbSQL + " and CdLocalContabil =" & snpMovimentoContabilidade("cdLocalContabil").Value
                        glbSQL = glbSQL + " and CdTipoClassificacao ='" & Replace(snpMovimentoContabilidade("CdTipoClassificacao").Value & "", "'", "''") & "'"
                        If snpMovimentoContabilidade("tpNatureza").Value = "D" Then
                            glbSQL = glbSQL + " and InDebito = -1"
                            glbSQL = glbSQL + " and InCredito = 0"
                        Else
                            glbSQL = glbSQL + " and InDebito = 0"
                            glbSQL = glbSQL + " and InCredito = -1"
                        End If
                        glbSQL = glbSQL + " and cdVariavelTipo =" & mskcdtipointegracao.Text
                        glbSQL = glbSQL + " and nrVariavelCampo =" & snpWork("cdCampo").Value
                        If Not supCreateRecordset(glbSQL, _
                                             0, _
                                             glbDataBaseEmpresa, _
                                             glbDatabaseEmpresaODBC, _
                                             TipoRecordset.dbOpenDynaset, _
                                             glbPlataforma) Then
                            Exit Sub
                        End If
                        If glbSnapShot.EOF = False Then
                            locCampoTrabalho = glbSnapShot(Mid(glbSnapShot("dsIdentificacaoCampo").Value, (InStr(glbSnapShot("dsIdentificacaoCampo").Value, ".") + 1), 7)).Value
                        End If
                        glbSnapShot.Close()
                End Select
                ' campos que são constantes e data não são devidamente alinhados
                If snpWork("cdCampo").Value < 9000 Then
                    ContCampo = snpWork("nrColuna").Value
                    Select Case snpWork("tpCampo").Value
                        ' Alphanumeric fields are left-aligned, padded with spaces on the right
                        ' and cut at the field width.
                        Case "A"
                            For ContBytes = 1 To snpWork("nrTamanhoCampo").Value
                                If ContBytes > Len6(locCampoTrabalho) Then
                                    LinhaTrabalho(ContCampo) = " "
                                Else
                                    LinhaTrabalho(ContCampo) = Mid(locCampoTrabalho, ContBytes, 1)
                                End If
                                ContCampo = ContCampo + 1
                            Next ContBytes
                        Case "N"
                            ContLinha = 0
                            For ContBytes = 1 To snpWork("nrTamanhoCampo").Value
                                If Len6(locCampoTrabalho) - 1 < snpWork("nrTamanhoCampo").Value - ContBytes Then
                                    LinhaTrabalho(ContCampo) = "0"
                                Else
                                    ContLinha = ContLinha + 1
                                    LinhaTrabalho(ContCampo) = Mid(locCampoTrabalho, ContLinha, 1)
                                End If
                                ContCampo = ContCampo + 1
                            Next ContBytes
                        Case "D"
                            ContLinha = 0
                            ' Dates are formatted with the field mask first, then right-aligned
                            ' with zero padding like numbers.
                            locCampoTrabalho = Format6(locCampoTrabalho, snpWork("dsMascaraCampo").Value)
                            For ContBytes = 1 To snpWork("nrTamanhoCampo").Value
                                If Len6(locCampoTrabalho) - 1 < snpWork("nrTamanhoCampo").Value - ContBytes Then
                                    LinhaTrabalho(ContCampo) = "0"
                                Else
                                    ContLinha = ContLinha + 1
                                    LinhaTrabalho(ContCampo) = Mid(locCampoTrabalho, ContLinha, 1)
                                End If
                                ContCampo = ContCampo + 1
                            Next ContBytes
                        Case "H"
                            ContLinha = 0
                            ' Time fields are right-aligned with zero padding as stored, with no
                            ' mask applied.
                            For ContBytes = 1 To snpWork("nrTamanhoCampo").Value
                                If Len6(locCampoTrabalho) - 1 < snpWork("nrTamanhoCampo").Value - ContBytes Then
                                    LinhaTrabalho(ContCampo) = "0"
                                Else
                                    ContLinha = ContLinha + 1
                                    LinhaTrabalho(ContCampo) = Mid(locCampoTrabalho, ContLinha, 1)
                                End If
                                ContCampo = ContCampo + 1
                            Next ContBytes
                    End Select
                End If

                snpWork.MoveNext()
                ' Leaving here at the end of the data lets the outer loop still write the last
                ' line before its own EOF test ends it.
                If snpWork.EOF = True Then
                    Exit Do
                End If
            Loop
            LinhaArquivo = ""
            ' Joins slots 0 through locNrBytesRegistro; slots left as Nothing add no characters,
            ' so the line length depends on which positions were filled.
            For ContBytes = 0 To locNrBytesRegistro
                LinhaArquivo = LinhaArquivo & LinhaTrabalho(ContBytes)
            Next ContBytes

            ' The column list is cdTipoRegistro, then each break field name from ArrayQuebraCampo
            ' starting at index 1, then dsConteudo. Values are built to match: with two break
            ' values A and B, the result is ('1','A','B','<line>'). glbParametro starts with a
            ' quote and ends each value with "','" so the line's opening quote is already in
            ' place.
            glbSQL = "insert into " & LocNomeTabelaWork & " (cdTipoRegistro,"
            glbParametro = "'"
            For ContBytes = 1 To UBound6(ArrayQuebraCampo, 1)
                glbSQL = glbSQL & ArrayQuebraCampo(ContBytes).campo1 & ","
                glbParametro = glbParametro & Replace(ArrayQuebraCampo(ContBytes).campo2, "'", "''") & "','"
            Next
            glbSQL = glbSQL & "dsConteudo) values ('1'," & glbParametro & Replace(LinhaArquivo, "'", "''") & "')"
            ' A failed insert stops the header build at this line, so later header lines are not
            ' written.
            If Not supCreateRecordset(glbSQL, _
                     0, _
                     glbDatabaseWork, _
                     glbDataBaseWorkODBC, _
                     TipoRecordset.dbOpenDynamic, _
                     glbPlataforma) Then
                Exit Sub
            End If
        Loop
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Returns True only for text that, after trimming, is non-empty and made only of characters
    ''' "0" to "9": " 07 " passes, while "", Nothing, "1.5" and "-3" fail.
    ''' </summary>
    Private Function funSomenteDigitos(ByVal texto As String) As Boolean
        If texto Is Nothing Then Return False
        Dim valor As String = texto.Trim()
        If valor.Length = 0 Then Return False
        For Each c As Char In valor
            If c < "0"c OrElse c > "9"c Then Return False
        Next
        Return True
    End Function

End Class
