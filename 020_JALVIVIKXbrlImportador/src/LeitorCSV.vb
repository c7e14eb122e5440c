' Reads a semicolon-separated account-balance file line by line into a ListaImportacaoDTO.
' Inicializar must run first to store the file name and the target DTO. LerArquivoCSV then opens
' the file through LeitorTexto and hands its reader to ProcessarCSV. The first line supplies the
' entity and the year and month, and that year selects the header text the second line must match.
' Every later line becomes one Adicionar call on the shared DTO, while structural problems are
' appended to the caller's StringBuilder and end the read with False.
Imports System.Text
Imports GARMETIX.Financeira.Utils
Imports JALVIVIK.Xbrl.XmlProxy

Friend Class LeitorCSV


    ''' <summary>
    ''' Target for the entity, the period and the detail rows; Inicializar sets it and ProcessarCSV
    ''' writes to it.
    ''' </summary>
    Private glfImportacaoMSC As ListaImportacaoDTO

    Private glfNomeArquivo As String


    ''' <summary>
    ''' The name is stored before it is validated, so a rejected call still overwrites
    ''' glfNomeArquivo. A Nothing DTO is rejected here, so the reads never work on an unset target.
    ''' </summary>
    Sub Inicializar(ByVal parArquivo As String, ByVal parDadosImportacaoDTO As ListaImportacaoDTO)

        glfNomeArquivo = parArquivo

        If (String.IsNullOrEmpty(parArquivo)) Then

            Throw New InvalidProgramException("Nome do arquivo não informado (LeitorCSV).")

        End If

        If (parDadosImportacaoDTO Is Nothing) Then

            Throw New NullReferenceException("Argumento DadosImportacaoDTO não informado.")

        End If


        glfImportacaoMSC = parDadosImportacaoDTO

    End Sub

    Private Function ObterStringCabecalho() As String

        If glfImportacaoMSC.AnoProcessado >= 2022 Then
            Return "CONTA;IC1;TIPO1;IC2;TIPO2;IC3;TIPO3;IC4;TIPO4;IC5;TIPO5;IC6;TIPO6;Valor;Tipo_valor;Natureza_valor"
        ElseIf glfImportacaoMSC.AnoProcessado < 2022 AndAlso glfImportacaoMSC.AnoProcessado >= 2019 Then
            Return "CONTA;IC1;TIPO1;IC2;TIPO2;IC3;TIPO3;IC4;TIPO4;IC5;TIPO5;IC6;TIPO6;IC7;TIPO7;Valor;Tipo_valor;Natureza_valor"
        Else
            Return "CONTA;IC1;TIPO1;IC2;TIPO2;IC3;TIPO3;IC4;TIPO4;IC5;TIPO5;IC6;TIPO6;Valor;Tipo_valor;Natureza_valor"
        End If


    End Function

    ''' <summary>
    ''' Returns ProcessarCSV's verdict, and Finalizar runs on both the normal path and the exception
    ''' path. Any exception thrown while reading, such as a short date field or a repeated TIPO key,
    ''' ends with False after the generic message is passed to TratamentoExcecoes.
    ''' </summary>
    Function LerArquivoCSV(ByRef parMensagens As System.Text.StringBuilder) As Boolean


        Dim leitorTexto As JALVIVIK.Xbrl.XmlProxy.LeitorTexto = New JALVIVIK.Xbrl.XmlProxy.LeitorTexto()

        Try

            leitorTexto.Inicializar(glfNomeArquivo)

            Dim retorno As Boolean = ProcessarCSV(leitorTexto, parMensagens)


            leitorTexto.Finalizar()

            Return retorno

        Catch ex As Exception

            leitorTexto.Finalizar()

            TratamentoExcecoes.sugRepassaMensagemExcecao("Erro de Estrutura do Arquivo CSV.")

            Return False

        End Try


    End Function


    Private Function ProcessarCSV(ByVal parLeitorCSV As LeitorTexto, ByRef parMensagens As System.Text.StringBuilder) As Boolean

        Dim line As String = String.Empty
        Dim numLinha As Long = 0
        Dim linhaCSV As String()
        Dim array() As String = New String() {String.Empty}

        Do

            line = parLeitorCSV.Reader.ReadLine()
            numLinha += 1

            If Not line Is Nothing Then

                ' A line with at least one semicolon is split. A blank line, or a line with no
                ' semicolon, stops the whole read with False, even at the end of the file.
                If line.IndexOf(";"c) <> -1 Then
                    'determinar o separador de campos dentro do conteudo
                    linhaCSV = line.Split(";"c)

                ElseIf String.IsNullOrWhiteSpace(line) = True Then
                    parMensagens.AppendLine(String.Format("Erro de Estrutura do arquivo CSV: Conteúdo Vazio. Linha {0}", numLinha))

                    Return False
                Else
                    parMensagens.AppendLine(String.Format("Erro de Estrutura do arquivo CSV: Separador de coluna inválido. Linha {0}", numLinha))

                    Return False
                End If

                If (numLinha = 1) Then

                    If (funExisteColuna(linhaCSV, 1)) Then

                        glfImportacaoMSC.Entidade = linhaCSV(0).ToUpper.Trim()

                    End If


                    Dim ano As Short = 0
                    Dim mes As Short = 0

                    If (funExisteColuna(linhaCSV, 2)) Then

                        ' Expects a value like "2021-03": characters 0-3 give year 2021 and
                        ' characters 5-6 give month 3. A value shorter than seven characters makes
                        ' Substring throw, which LerArquivoCSV turns into False. A non-numeric
                        ' part leaves 0, and then the period is not stored.
                        Short.TryParse(linhaCSV(1).Trim.Substring(0, 4), ano)
                        Short.TryParse(linhaCSV(1).Trim.Substring(5, 2), mes)

                    End If

                    If (ano <> 0 And mes <> 0) Then

                        If (mes > 13) Then

                            parMensagens.AppendLine(String.Format("Erro de Estrutura do arquivo CSV: Mês informado no arquivo Inválido ({0}). Linha {1}", mes, numLinha))

                            Return False
                        End If


                        glfImportacaoMSC.MesProcessado = mes
                        glfImportacaoMSC.AnoProcessado = ano

                    End If

                ElseIf numLinha = 2 Then

                    ' The comparison ignores case but is otherwise exact, so extra spaces or a
                    ' different column count reject the file.
                    If line.ToUpper <> ObterStringCabecalho().ToUpper() Then
                        parMensagens.AppendLine(String.Format("Erro de Estrutura do arquivo CSV - Cabeçalho das colunas é inválido. Linha {0}", numLinha))

                        Return False
                    End If

                    array = ObterStringCabecalho().ToUpper().Split(";"c)

                ElseIf Not array Is Nothing AndAlso array.Count > 0 Then


                    Dim conta As String = String.Empty

                    Dim v_Aux_ValorMovimentacao As Decimal = 0

                    Dim v_aux_NaturezaMovimento As String = String.Empty
                    Dim tipoValor As String = String.Empty

                    Dim elementosComuns As Dictionary(Of String, String) = New Dictionary(Of String, String)
                    Dim i As Integer = 0

                    Dim aux As String = String.Empty

                    ' A column-count mismatch is only reported; the line is still read, and
                    ' missing trailing columns are treated as blank.
                    If (array.Count <> linhaCSV.Count) Then
                        parMensagens.AppendLine(String.Format("Erro de Estrutura do arquivo CSV - Total de colunas não corresponde a estrutura do arquivo. Linha {0}", numLinha))
                    End If

                    For Each ColunaCSV In array

                        ' Blank cells are skipped, so their variables keep their defaults of empty
                        ' strings and zero.
                        If (funExisteColuna(linhaCSV, i + 1)) Then

                            Select Case ColunaCSV

                                Case "CONTA"

                                    Dim strAux = linhaCSV(i).Trim()

                                    ' Keeps digits only; for example, "1.1.1.1.1.01.00" becomes
                                    ' "111110100".
                                    conta = New String(strAux.Where(Function(a) Char.IsDigit(a)).ToArray())

                                Case "VALOR"

                                    ' Swapping the point for a comma lets "1234.56" parse as
                                    ' 1234.56 under a current culture whose decimal separator is a
                                    ' comma; a failed parse leaves 0.
                                    Decimal.TryParse(linhaCSV(i).Trim().Replace("."c, ","c), v_Aux_ValorMovimentacao)

                                Case "TIPO_VALOR"

                                    Dim strTipoValor = linhaCSV(i)
                                    tipoValor = New String(strTipoValor.Where(Function(a) Char.IsLetter(a) Or a = "_"c).ToArray())


                                Case "NATUREZA_VALOR"
                                    Dim strAux = linhaCSV(i).Trim()

                                    v_aux_NaturezaMovimento = New String(strAux.Where(Function(a) Char.IsLetter(a)).ToArray())

                                Case Else

                                    ' Each ICn cell is held in aux until the following TIPOn cell
                                    ' names it, so IC1 "1100" with TIPO1 "po" adds key "PO" with
                                    ' value "1100". TIPO_VALOR never reaches this branch because
                                    ' its own Case matches first. A repeated type on one line
                                    ' makes Dictionary.Add throw.
                                    If (ColunaCSV.IndexOf("IC") <> -1) Then

                                        aux = linhaCSV(i).Trim()

                                    ElseIf (ColunaCSV.IndexOf("TIPO") <> -1) Then

                                        If (String.IsNullOrWhiteSpace(aux) = False) Then

                                            elementosComuns.Add(linhaCSV(i).Trim().ToUpper(), aux)

                                        End If

                                        aux = String.Empty

                                    End If


                            End Select

                        End If

                        i = i + 1

                    Next

                    ' Arguments are positional: tipoValor fills parNaturezaMovimento, and the
                    ' nature letters fill parTipoValorMovimento.
                    glfImportacaoMSC.Adicionar(conta, elementosComuns, v_Aux_ValorMovimentacao, tipoValor, v_aux_NaturezaMovimento, numLinha)

                End If

            End If


        Loop Until line Is Nothing

        Return True

    End Function

    ''' <summary>
    ''' Columns are 1-based; the result is true only when the array has that many entries and the
    ''' entry is not blank.
    ''' </summary>
    Private Function funExisteColuna(ByVal parLinhaCSV As String(), ByVal parColuna As Integer) As Boolean

        Return Not parLinhaCSV Is Nothing AndAlso parLinhaCSV.Length >= parColuna AndAlso String.IsNullOrWhiteSpace(parLinhaCSV(parColuna - 1)) = False

    End Function

End Class
