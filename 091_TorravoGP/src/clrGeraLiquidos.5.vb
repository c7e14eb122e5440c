' Copies selected payment rows into a temporary table, builds a text header line from a
' file-layout definition, and strips separator characters from date, time and value masks.
' GravaTabelaTemp reads its rows through the shared snpSelecao recordset and filters them with
' class fields such as locTpCalculo, LocNaoTransitaResciFolha and LocTabelaLiquidoTemp, which must
' be set before it runs. Monta_Cabecalho fills the shared locCabecalhoVariavel field using
' snpFormatacaoArquivo. Both routines report progress through pnlProcesso, and GravaTabelaTemp
' also uses pnlProgresso. The locCancela flag lets the user stop the copy loop between rows.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls


Partial Public Class clrGeraLiquidos
    Inherits SUControlador

#Region "SuControls Framework Designer"
#End Region

    ''' <summary>
    ''' Turns a date mask into a compact format string. One trailing "/" is dropped, every other "/"
    ''' is removed, and each "A" becomes "Y". For example, "DD/MM/AAAA/" gives "DDMMYYYY". PMascara
    ''' is ByRef, so the caller's variable also loses its trailing slash.
    ''' </summary>
    Private Function funTiraMascaraData(ByRef PMascara As Object) As Object
        Dim objRetorno As Object
        Dim intPos As Object

        ' Only a single trailing slash is trimmed here. Interior slashes are removed by the loop
        ' below.
        If Mid(PMascara, VB6Methods.Len6(PMascara), 1) = "/" Then
            PMascara = Mid(PMascara, 1, VB6Methods.Len6(PMascara) - 1)
        End If

        For intPos = 1 To VB6Methods.Len6(PMascara)
            If Mid(PMascara, intPos, 1) = "A" Then
                objRetorno = objRetorno + "Y"
            ElseIf Mid(PMascara, intPos, 1) <> "/" Then
                objRetorno = objRetorno + Mid(PMascara, intPos, 1)
            End If
        Next

        Return objRetorno
    End Function

    ''' <summary>
    ''' Removes the colons from a time mask. For example, "HH:MM:" returns "HHMM". As in the date
    ''' version, PMascara is ByRef, so a trailing ":" is also cut from the caller's variable.
    ''' </summary>
    Private Function funTiraMascaraHora(ByRef PMascara As Object) As Object
        Dim objRetorno As Object
        Dim intPos As Object

        If Mid(PMascara, VB6Methods.Len6(PMascara), 1) = ":" Then
            PMascara = Mid(PMascara, 1, VB6Methods.Len6(PMascara) - 1)
        End If

        For intPos = 1 To VB6Methods.Len6(PMascara)
            If Mid(PMascara, intPos, 1) <> ":" Then
                objRetorno = objRetorno + Mid(PMascara, intPos, 1)
            End If
        Next

        Return objRetorno
    End Function

    ''' <summary>
    ''' Removes both "." and "," from a numeric text, whichever is the thousands or decimal
    ''' separator. "1.234,56" returns "123456", so the caller must know the implied number of
    ''' decimals. PValor is ByVal and the caller's value is left unchanged.
    ''' </summary>
    Private Function funTiraMascaraValor(ByVal PValor As Object) As Object
        Dim objRetorno As Object
        Dim intPos As Object

        For intPos = 1 To VB6Methods.Len6(PValor)
            If Mid(PValor, intPos, 1) <> "." And Mid(PValor, intPos, 1) <> "," Then
                objRetorno = objRetorno + Mid(PValor, intPos, 1)
            End If
        Next

        Return objRetorno
    End Function

    ''' <summary>
    ''' Runs PSql against the company database and inserts each qualifying row into
    ''' LocTabelaLiquidoTemp in the work database. If the query or any insert fails, the sub returns
    ''' at once, and the recordset is then not closed here.
    ''' </summary>
    Private Sub GravaTabelaTemp(ByVal PSql As Object)
        Dim dblQtdGravados As Double
        Dim strSql As String = ""
        Dim blnGrava As Boolean

        If Not supCreateRecordset(PSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpSelecao) Then
            Exit Sub
        End If

        LocCdContador = 0
        Do While Not snpSelecao.EOF
            VB6Methods.DoEvents6()
            ' Only rows with a positive parcel value are considered. Rows that fail this test
            ' still move the progress counter forward.
            If snpSelecao("vlParcela").Value > 0 Then
                blnGrava = True

                ' For calculation type 9, rows with a rescission date are filtered. A source row
                ' of type 1 is kept only when tpPensao is not 0, and a source row of type 9 is
                ' kept only when tpPensao is not 1. Rows without a rescission date are all
                ' written.
                If locTpCalculo = 9 Then
                    If VB6Methods.IsDate6(snpSelecao("dtRescisao").Value) Then
                        If snpSelecao("tpCalculo").Value = 1 Then
                            If snpSelecao("tpPensao").Value = 0 Then blnGrava = False
                        ElseIf snpSelecao("tpCalculo").Value = 9 Then
                            If snpSelecao("tpPensao").Value = 1 Then blnGrava = False
                        End If
                    End If
                    If snpSelecao("vlParcela").Value = 0 Then blnGrava = False
                ElseIf locTpCalculo = 1 Then
                    If VB6Methods.IsDate6(snpSelecao("dtRescisao").Value) Then
                        If Not LocNaoTransitaResciFolha Then
                            If snpSelecao("tpPensao").Value = 1 Then
                                blnGrava = False
                            ElseIf snpSelecao("tpCalculo").Value = 9 Then
                                If snpSelecao("tpPensao").Value = 1 Then blnGrava = False
                            End If
                        End If
                        If snpSelecao("vlParcela").Value = 0 Then blnGrava = False
                    ElseIf snpSelecao("tpPensao").Value = 1 OrElse snpSelecao("vlParcela").Value = 0 Then
                        blnGrava = False
                    End If
                End If

                If blnGrava Then
                    dblQtdGravados += 1
                    locAviso = "Aguarde Gravando Tabela Temporária..."
                    pnlProcesso.Caption = locAviso

                    ' locCancela is checked only when a row is about to be written. The value 36
                    ' asks a Yes/No question, and the result 6 means Yes, which leaves the loop so
                    ' the recordset is still closed. Answering No clears the flag and the copy
                    ' goes on.
                    If locCancela Then
                        If supFMsgBox("Confirma o Cancelamento?", 36, 0) = 6 Then
                            Exit Do
                        End If
                        locCancela = False
                    End If

                    ' The INSERT is built as literal text. Dates use #mm/dd/yyyy# literals, and
                    ' text fields are wrapped in double quotes, with supDuplicaAspas applied to
                    ' each value first. The order of the values must match the column list
                    ' exactly.
                    strSql = "Insert into " & LocTabelaLiquidoTemp
                    strSql &= " (CdPessoa, "
                    strSql &= "Nmfuncionario, "
                    strSql &= "nrCpf, "
                    strSql &= "dtNascimento, "
                    strSql &= "cdLotacao,"
                    strSql &= "cdLocal, "
                    strSql &= "vlParcela, "
                    strSql &= "inPago, "
                    strSql &= "dtCompetencia, "
                    strSql &= "dtPagamento, "
                    strSql &= "tpPensao, "
                    strSql &= "cdBeneficiario, "
                    strSql &= "inLiquido, "
                    strSql &= "tpCalculo, "
                    strSql &= "sqHabilitacao, "
                    strSql &= "cdFilial, "
                    strSql &= "CdMatricula, "
                    strSql &= "SqContrato, "
                    strSql &= "dtAdmissao, "
                    strSql &= "nrAgenciaContaCorrente, "
                    strSql &= "nrBancoContaCorrente, "
                    strSql &= "nrContaCorrente, "
                    strSql &= "dgContaCorrente, "
                    strSql &= "cdTipoContaCorrente, "
                    strSql &= "cdCargo, "
                    strSql &= "CdMunicipio, "
                    strSql &= "nrInscricao, "
                    strSql &= "nmFilial, "
                    strSql &= "sgEstadoFilial, "
                    strSql &= "nmBanco, "
                    strSql &= "nmAgencia, "
                    strSql &= "dgAgencia,"
                    strSql &= "nrGrupoPagamento,"
                    strSql &= "NrCarteiraProf,"
                    strSql &= "NrSerieCarteiraProf,"
                    strSql &= "dtRescisao,"
                    strSql &= "NrPis)"
                    strSql &= " values ("
                    strSql = strSql & snpSelecao("cdPessoa").Value
                    strSql = strSql & ",""" & supDuplicaAspas(snpSelecao("nmFuncionario").Value) & """"
                    strSql = strSql & ("," & snpSelecao("nrCPF").Value)
                    strSql = strSql & ",#" & VB6Methods.Format6(snpSelecao("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    strSql = strSql & (",'" & snpSelecao("cdLotacao").Value & "'")
                    strSql = strSql & ("," & snpSelecao("cdlocal").Value)
                    strSql = strSql & ("," & supConverteNumeroFormatoAmericano(snpSelecao("vlParcela").Value))
                    strSql = strSql & ",""" & supDuplicaAspas(snpSelecao("inPago").Value) & """"
                    strSql = strSql & ",#" & VB6Methods.Format6(snpSelecao("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                    strSql = strSql & ",#" & VB6Methods.Format6(snpSelecao("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                    strSql = strSql & ("," & snpSelecao("tpPensao").Value)
                    strSql = strSql & ("," & snpSelecao("cdBeneficiario").Value)
                    strSql = strSql & ("," & snpSelecao("inLiquido").Value)
                    strSql = strSql & ("," & snpSelecao("tpCalculo").Value)
                    strSql = strSql & ("," & snpSelecao("sqHabilitacao").Value)
                    strSql = strSql & ("," & snpSelecao("cdFilial").Value)
                    strSql = strSql & ("," & snpSelecao("cdMatricula").Value)
                    strSql = strSql & ("," & snpSelecao("Sqcontrato").Value)
                    strSql = strSql & ",#" & VB6Methods.Format6(snpSelecao("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
                    strSql = strSql & ("," & snpSelecao("nrAgenciaContaCorrente").Value)
                    strSql = strSql & ("," & snpSelecao("nrBancoContaCorrente").Value)
                    strSql = strSql & ",""" & supDuplicaAspas(snpSelecao("NrContaCorrente").Value) & """"
                    ' The account check digit goes through TrataNulo with "S" before quoting.
                    strSql = strSql & ",""" & supDuplicaAspas(TrataNulo(snpSelecao("dgContaCorrente").Value, "S")) & """"
                    strSql = strSql & ("," & snpSelecao("cdTipoContaCorrente").Value)
                    strSql = strSql & ("," & snpSelecao("cdCargo").Value)
                    strSql = strSql & ("," & snpSelecao("cdMunicipio").Value)
                    strSql = strSql & ("," & snpSelecao("nrInscricao").Value)
                    strSql = strSql & ",""" & supDuplicaAspas(snpSelecao("nmFilial").Value) & """"
                    ' The branch state code is not read from the row. It is looked up from the
                    ' row's country and state codes.
                    strSql = strSql & ",""" & supDuplicaAspas(BuscaSiglaUFfilial(snpSelecao("cdPais").Value, snpSelecao("cdUF").Value)) & """"
                    strSql = strSql & ",""" & supDuplicaAspas(snpSelecao("nmBanco").Value) & """"
                    strSql = strSql & ",""" & supDuplicaAspas(snpSelecao("NmAgencia").Value) & """"
                    strSql = strSql & ",""" & supDuplicaAspas(snpSelecao("dgAgencia").Value) & """"
                    strSql = strSql & ("," & snpSelecao("nrGrupoPagamento").Value)
                    strSql = strSql & ",""" & supDuplicaAspas(snpSelecao("NrCarteiraProf").Value) & """"
                    strSql = strSql & ",""" & supDuplicaAspas(snpSelecao("nrseriecarteiraprof").Value) & """"
                    ' A value that is not a valid date is written as SQL null, so rows without a
                    ' rescission keep an empty dtRescisao.
                    If VB6Methods.IsDate6(snpSelecao("dtRescisao").Value) Then
                        strSql = strSql & ",#" & VB6Methods.Format6(snpSelecao("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        strSql &= ", null "
                    End If
                    strSql = strSql & ("," & snpSelecao("NrPis").Value)
                    strSql &= ")"

                    If Not supCreateRecordset(strSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Executa, glbPlataforma) Then
                        Exit Sub
                    End If
                End If
            End If

            snpSelecao.MoveNext()
            LocCdContador += 1
            pnlProcesso.Caption = locAviso
            ' Progress is the share of rows read, written or not. For example, the 50th row of 200
            ' gives 50 * 100 / 200 = 25, which is sent to the panel as a Short percentage.
            glbItemSelect = LocCdContador * 100 / snpSelecao.RecordCount
            CType(pnlProgresso, VB6SSPanel).FloodPercent = CShort(glbItemSelect)
        Loop
        snpSelecao.Close()
    End Sub

    ''' <summary>
    ''' Builds a 500-character header line of column captions in locCabecalhoVariavel. The captions
    ''' are laid out in the same order and spacing as the layout's data fields.
    ''' </summary>
    Private Sub Monta_Cabecalho()
        Try
            Dim intColuna As Short = 1
            Dim intTamanho As Short

            locCabecalhoVariavel = Space(500)
            ' This call must come first because it sets locTemSequencia. When that value is
            ' non-zero, "Sequência" takes columns 1 to 9, and the first field starts at column 12,
            ' leaving two blank columns.
            Verifica_Sequencia_Registro()
            If locTemSequencia <> 0 Then
                Mid(locCabecalhoVariavel, intColuna, 9) = "Sequência"
                intColuna = 12
            End If

            ' FcdCampo and FdsCampo alias the layout table's own columns, because CampoBaseDados
            ' is also selected with "*" and carries a cdCampo column as well. The query keeps only
            ' detail records: the header and trailer sequences are excluded. The ORDER BY makes
            ' the captions follow the layout's line and column order.
            glbSQL = "SELECT FormatacaoArquivo.cdCampo as FcdCampo, FormatacaoArquivo.dsCampo as FdsCampo, FormatacaoArquivo.*, CampoBaseDados.*  "
            glbSQL &= " FROM FormatacaoArquivo, CampoBaseDados"
            glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
            glbSQL &= " AND cdTipoFormatacao = 2 "
            glbSQL = glbSQL & " AND nrSequenciaTipoRegistro <> " & LocTpRegHeader
            glbSQL = glbSQL & " AND nrSequenciaTipoRegistro <> " & LocTpRegTrailer
            glbSQL &= " AND FormatacaoArquivo.cdCampo = CampoBaseDados.cdCampo"
            glbSQL &= " and cdTipoRegistro = 2 ORDER BY nrLinha, nrColuna"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFormatacaoArquivo) Then
                Exit Sub
            End If

            Do While Not snpFormatacaoArquivo.EOF
                ' Four field codes get fixed captions and widths. Code 55 takes 9 columns, 57
                ' takes 16, and 135 and 222 take 4 each. Because the Mid statement writes no more
                ' characters than the replacement holds, "DV" fills only 2 of the 14 requested
                ' positions.
                Select Case snpFormatacaoArquivo("FcdCampo").Value
                    Case 55
                        Mid(locCabecalhoVariavel, intColuna, 7) = "Agência"
                        intColuna = intColuna + 9
                    Case 135
                        Mid(locCabecalhoVariavel, intColuna, 2) = "DV"
                        intColuna = intColuna + 4
                    Case 57
                        intTamanho = VB6Methods.Len6(Trim(snpFormatacaoArquivo("FdsCampo").Value))
                        Mid(locCabecalhoVariavel, intColuna, 14) = "Conta-Corrente"
                        intColuna = intColuna + 16
                    Case 222
                        intTamanho = VB6Methods.Len6(Trim(snpFormatacaoArquivo("FdsCampo").Value))
                        Mid(locCabecalhoVariavel, intColuna, 14) = "DV"
                        intColuna = intColuna + 4
                    Case Else
                        ' Other fields use their trimmed description as the caption. The next
                        ' column moves by 2 plus the larger of the caption length and
                        ' nrTamanhoCampo. For example, "Nome" with a field size of 40 advances 42
                        ' columns, while "Matrícula" with size 6 advances 11.
                        intTamanho = VB6Methods.Len6(Trim(snpFormatacaoArquivo("FdsCampo").Value))
                        Mid(locCabecalhoVariavel, intColuna, intTamanho) = Trim(snpFormatacaoArquivo("FdsCampo").Value)
                        intColuna = intColuna + (2 + If(intTamanho > snpFormatacaoArquivo("nrTamanhoCampo").Value, intTamanho, snpFormatacaoArquivo("nrTamanhoCampo").Value))
                End Select
                snpFormatacaoArquivo.MoveNext()
            Loop
        Catch ex As Exception
            ' Any error while reading the layout or writing captions is passed to supTrataErro.
            ' locCabecalhoVariavel then keeps only the captions written so far.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
