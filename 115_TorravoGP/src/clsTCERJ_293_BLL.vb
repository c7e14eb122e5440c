' Builds fixed-width text files named Servidor, Folha and Lancamento for one competência month and
' audited unit, from rows fetched through clsTCERJ_293_DAL. The constructor records input problems
' in Erros instead of stopping, so callers read TemErro and ObtemErro before calling Gera, which
' clears that list. Gera settles any existing output files and then runs each selected generator.
' Each generator writes a header, one detail line per row and a trailer with the row count (plus a
' summed value for Folha and Lancamento), raising Notifica per row. ValidaEGrava checks every line
' against the file's width (418, 180 or 102) before writing in code page 1252.
Imports SULibrary
Imports VBLibrary

Friend Class clsTCERJ_293_BLL

#Region "Declarações"
    ''' <summary>
    ''' Raised with a file title, an empty string, the stage ("Selecionando registros" or
    ''' "Processando") and, while processing, a progress text such as "3 de 120".
    ''' </summary>
    Public Event Notifica(parMsg1 As String, parMsg2 As String, parMsg3 As String,
                          parMsg4 As String)

    Private glfPoder As String
    Private glfCompetencia As Date
    Private glfUnidadeAuditada As String
    Private glfchkServidor As Boolean
    Private glfchkFolha As Boolean
    Private glfchkLancamento As Boolean
    Private glfPasta As String

    ''' <summary>
    ''' Filled by the constructor, Gera and every generator; Gera clears it on entry, so the
    ''' constructor's messages must be read before Gera runs.
    ''' </summary>
    Private Erros As New List(Of String)
    ''' <summary>
    ''' One DAL instance serves every query; its TemErro is checked right after each call to tell
    ''' whether that call failed.
    ''' </summary>
    Private glfTCERJ_293_DAL As New clsTCERJ_293_DAL
#End Region

#Region "Métodos Públicos"
    Public Sub New(poder As String, competencia As String, unidade As String,
                   servidor As Boolean, folha As Boolean, lancamento As Boolean,
                   folder As String)
        glfPoder = poder.Trim
        glfUnidadeAuditada = unidade.Trim
        glfchkServidor = servidor
        glfchkFolha = folha
        glfchkLancamento = lancamento
        Pasta = folder

        If String.IsNullOrEmpty(glfPoder) Then _
            Erros.Add("Informe o Poder")

        ' The input is month/year, with "01/" prefixed and parsed in the current culture's date
        ' order. A failed parse leaves Date.MinValue (year 1), so the year check below adds a
        ' second message.
        If Not Date.TryParse(String.Format("01/{0}", competencia.Trim), glfCompetencia) Then _
            Erros.Add("Data de Competência inválida")
        If glfCompetencia.Year < 1753 Then _
            Erros.Add($"Data de Referência {glfCompetencia} inválida")

        If String.IsNullOrEmpty(glfUnidadeAuditada) Then _
            Erros.Add("Informe a Unidade Auditada")
        If glfUnidadeAuditada.Length > 6 Then _
            Erros.Add("Unidade Auditada deve ter nom máximo 6 dígitos")
        ' Padding runs after the length check, e.g. "123" becomes "000123"; this six-character
        ' value goes into every detail line and every file name.
        glfUnidadeAuditada = glfUnidadeAuditada.PadLeft(6, "0"c)

        If Not glfchkServidor _
            AndAlso Not glfchkFolha _
            AndAlso Not glfchkLancamento _
            Then _
            Erros.Add("Selecione o(s) arquivo(s) a ser(em) gerado(s)")

        ' The Pasta property has already trimmed the folder before this test.
        If Not IO.Directory.Exists(glfPasta) Then _
            Erros.Add($"Pasta {glfPasta} não existe")
    End Sub

    Public Property Pasta() As String
        Set(valor As String)
            glfPasta = valor.Trim
        End Set
        Get
            Return glfPasta
        End Get
    End Property

    Public Function TemErro() As Boolean
        Return Erros.Any
    End Function
    ''' <summary>
    ''' One message per line, joined with CR LF; an empty string when nothing was recorded.
    ''' </summary>
    Public Function ObtemErro() As String
        Return String.Join(vbCrLf, Erros.ToArray)
    End Function

    ''' <summary>
    ''' All existing-file checks run before any file is generated, so every overwrite prompt comes
    ''' first. The flags are overwritten, so a file declined here stays off for later calls on this
    ''' object. A failing generator does not stop the next one. The result is True only if no
    ''' message was recorded at all, including parcel-lookup messages from a Folha file that was
    ''' still written.
    ''' </summary>
    Public Function Gera(dadosSelecaoFuncionario As Seleciona) As Boolean

        Erros.Clear()

        glfchkServidor = glfchkServidor AndAlso ValidaArquivo("Servidor.txt")
        glfchkFolha = glfchkFolha AndAlso ValidaArquivo("Folha.txt")
        glfchkLancamento = glfchkLancamento AndAlso ValidaArquivo("Lancamento.txt")
        If glfchkServidor AndAlso
            Not ServidorGera(dadosSelecaoFuncionario) _
            Then _
            Erros.Add("Arquivo Servidor não foi gerado")
        If glfchkFolha AndAlso
            Not FolhaGera(dadosSelecaoFuncionario) _
            Then _
            Erros.Add("Arquivo Folha não foi gerado")
        If glfchkLancamento AndAlso
            Not LancamentoGera() _
            Then _
            Erros.Add("Arquivo Lançamento não foi gerado")

        Return Not Erros.Any
    End Function
#End Region

#Region "Métodos Privados"
#Region "Servidor"
    Private Function ServidorGera(dadosSelecaoFuncionario As Seleciona) As Boolean
        RaiseEvent Notifica("Gerando Servidor", "", "Selecionando Registros", "")
        Dim glfDados = glfTCERJ_293_DAL.ObtemDadosServidor(glfCompetencia, dadosSelecaoFuncionario)
        If glfTCERJ_293_DAL.TemErro Then
            Erros.Add($"Servidor: erro na seleção de registros{Environment.NewLine}{glfTCERJ_293_DAL.ObtemErro}")
            Return False
        End If
        ' An empty result is a failure, so no file containing only a header and trailer is ever
        ' written.
        If glfDados.EOF Then
            Erros.Add("Servidor: nenhum registro selecionado")
            Return False
        End If

        Dim qtLinhas As Integer = 0
        ' The doubled braces keep a literal "{0}" for the String.Format in the loop, with the
        ' total fixed here, e.g. "{0} de 120".
        Dim notifFormat = $"{{0}} de {glfDados.Count}"

        Dim sb = CriaStringBuilder(418, glfDados.Count)
        ' 5 + 412 spaces + "1" = 418, the Servidor width; every line of this file ends with "1".
        sb.AppendLine($"HH001{Space(412)}1")
        While Not glfDados.EOF
            qtLinhas += 1
            RaiseEvent Notifica("Gerando Servidor", "",
                                "Processando", String.Format(notifFormat, qtLinhas))

            ServidorDetalhe(sb, glfDados)
            glfDados.MoveNext()
        End While
        ' "TT" + 15-digit row count + 400 spaces + "1" = 418, e.g. 120 rows give
        ' "TT000000000000120".
        sb.AppendLine($"TT{qtLinhas:000000000000000}{Space(400)}1")

        Return ValidaEGrava(sb.ToString, 418, "Servidor")
    End Function
    ''' <summary>
    ''' The explicitly sized parts total 384, so the six unsized fields (sex, four dates,
    ''' GrauInstrucao) must supply the remaining 34 characters, e.g. 8 per date and 1 each for the
    ''' others. Any other length makes ValidaEGrava reject the file.
    ''' </summary>
    Private Sub ServidorDetalhe(ByVal sb As Text.StringBuilder,
                                ByVal glfDados As clsContainer)
        ' CPF as 11 digits with leading zeros, e.g. 1234567890 gives "01234567890".
        sb.Append($"DD{glfUnidadeAuditada}{glfDados.FieldByName("NrCpf").AsCurrency:00000000000}")
        ' Matrícula followed by the contract as two digits, e.g. 12345 and 3 give "1234503", then
        ' passed through TamanhoExato for the 20-character field.
        sb.Append(
            $"{glfDados.FieldByName("cdMatricula").AsDouble}{glfDados.FieldByName("sqContrato").AsInteger,2:00}".
                TamanhoExato(20))
        sb.Append(glfDados.FieldByName("nmPessoa").AsString.TamanhoExato(80))
        sb.Append(glfDados.FieldByName("TpSexo").AsString)
        sb.Append(glfDados.FieldByName("nmMae").AsString.TamanhoExato(80))
        sb.Append(glfDados.FieldByName("nmPai").AsString.TamanhoExato(80))
        sb.Append($"{glfDados.FieldByName("codSituacaoFuncionalTCE").AsInteger,2:00}")
        sb.Append(glfDados.FieldByName("dtInicioCedencia").AsString)
        sb.Append(glfDados.FieldByName("NrIdentidade").AsString.TamanhoExato(15))
        sb.Append(glfDados.FieldByName("NmOrgaoIdentidade").AsString.TamanhoExato(10))
        sb.Append(glfDados.FieldByName("DtNascimento").AsString)
        sb.Append(glfDados.FieldByName("GrauInstrucao").AsInteger)
        sb.Append(glfDados.FieldByName("nrinscricaoconcurso").AsString.TamanhoExato(10))
        sb.Append(glfDados.FieldByName("dsConselhoRegional").AsString.TamanhoExato(10))
        sb.Append(glfDados.FieldByName("dtAdmissao").AsString)
        sb.Append(glfDados.FieldByName("DtInatividade").AsString)
        sb.Append(VB6Methods.Format6(glfDados.FieldByName("CdCep").AsString, "00000000", 0, 0))
        sb.Append(glfDados.FieldByName("nmMunicipio").AsString.TamanhoExato(40))
        sb.Append(glfDados.FieldByName("sgUF").AsString.TamanhoExato(2))
        sb.AppendLine($"{Space(7)}1")
    End Sub
#End Region

#Region "Folha"
    Private Function FolhaGera(dadosSelecaoFuncionario As Seleciona) As Boolean
        RaiseEvent Notifica("Gerando Folha", "", "Selecionando registros", "")

        Dim glfDados = glfTCERJ_293_DAL.ObtemDadosFolha(glfCompetencia, dadosSelecaoFuncionario)
        If glfTCERJ_293_DAL.TemErro Then
            Erros.Add($"Folha: erro na seleção de registros{Environment.NewLine}{glfTCERJ_293_DAL.ObtemErro}")
            Return False
        End If
        If glfDados.EOF Then
            Erros.Add("Folha: nenhum registro selecionado")
            Return False
        End If

        Dim qtLinhas As Integer = 0
        Dim vlTotal As Double = 0

        Dim notifFormat As String = $"{{0}} de {glfDados.Count}"

        Dim sb = CriaStringBuilder(180, glfDados.Count)
        ' 5 + 174 spaces + "2" = 180; every Folha line ends with "2".
        sb.AppendLine($"HH001{Space(174)}2")
        While Not glfDados.EOF
            qtLinhas += 1
            RaiseEvent Notifica("Gerando Folha", "",
                    "Processando", String.Format(notifFormat, qtLinhas))
            FolhaDetalhe(sb, glfDados)
            ' The same VlBruto written in the detail line is summed for the trailer.
            vlTotal += glfDados.FieldByName("VlBruto").AsDouble
            glfDados.MoveNext()
        End While
        ' "TT" + 15-digit count + 15-digit gross total in cents + 147 spaces + "2" = 180.
        sb.AppendLine($"TT{qtLinhas:000000000000000}{TrataValor(vlTotal, 15)}{Space(147)}2")

        Return ValidaEGrava(sb.ToString, 180, "Folha")
    End Function

    ''' <summary>
    ''' Width 180 is made of 2+6+11+20, competência 6, type 1, extra sequence 2, two codes of 2,
    ''' cargo 30, three values of 15, reducer 10, cessão 6, commission 30, then 6 spaces and "2".
    ''' </summary>
    Private Sub FolhaDetalhe(ByVal sb As Text.StringBuilder,
                             ByVal glfDados As clsContainer)
        sb.Append($"DD{glfUnidadeAuditada}{glfDados.FieldByName("NrCpf").AsCurrency:00000000000}")
        sb.Append(
            $"{glfDados.FieldByName("cdMatricula").AsDouble}{glfDados.FieldByName("sqContrato").AsInteger,2:00}".
                TamanhoExato(20))
        sb.Append($"{glfCompetencia:yyyyMM}")
        sb.Append($"{glfDados.FieldByName("TipoFolha").AsInteger,1:0}")  'atributo obrigatório
        sb.Append($"{glfDados.FieldByName("SeqFolhaExtra").AsInteger,2:00}")  'atributo obrigatório
        sb.Append($"{glfDados.FieldByName("codSituacaoFuncionalTCE").AsInteger,2:00}")
        sb.Append($"{glfDados.FieldByName("codTipoDeCargoTCE").AsInteger,2:00}")
        ' PadRight only pads, so a cargo longer than 30 lengthens the line and the whole file then
        ' fails the width check.
        sb.Append(glfDados.FieldByName("dscargo").AsString.PadRight(30))
        sb.Append(TrataValor(glfDados.FieldByName("VlBruto").AsDouble, 15))
        sb.Append(TrataValor(glfDados.FieldByName("VlLiquido").AsDouble, 15))
        ' Each detail line runs two more DAL queries, one for each parcel.
        sb.Append(TrataValor(FolhaParcelaIndenizatoria(glfDados), 15))
        sb.Append(TrataValor(FolhaParcelaRedutora(glfDados), 10))
        sb.Append($"{glfDados.FieldByName("cdOrgaoCessao").AsInteger,6:000000}")
        sb.Append(glfDados.FieldByName("dsCargoComissao").AsString.TamanhoExato(30))
        sb.AppendLine($"{Space(6)}2")
    End Sub

    ''' <summary>
    ''' Queries by the row's nmFisicoDB, competência, matrícula and contract, and returns the first
    ''' row's "valor". It returns 0 when no row is found or the query fails. A failure only records
    ''' a message, so the line is still written with 0. CShort throws for contract numbers above
    ''' 32767.
    ''' </summary>
    Private Function FolhaParcelaIndenizatoria(ByVal glfDados As clsContainer) As Double
        Dim rsParcela = glfTCERJ_293_DAL.ObtemParcelaIndenizatoria(
                glfDados.FieldByName("nmFisicoDB").AsString, glfCompetencia,
                glfDados.FieldByName("cdMatricula").AsDouble,
                CShort(glfDados.FieldByName("sqContrato").AsInteger))
        FolhaParcelaIndenizatoria = 0
        If glfTCERJ_293_DAL.TemErro Then
            Erros.Add($"FolhaParcelaIndenizatoria: {glfTCERJ_293_DAL.ObtemErro}")
            FolhaParcelaIndenizatoria = 0
        Else
            If Not rsParcela.EOF Then _
                    FolhaParcelaIndenizatoria = rsParcela.FieldByName("valor").AsDouble
        End If
    End Function

    ''' <summary>
    ''' Same rules as FolhaParcelaIndenizatoria, via ObtemParcelaRedutora; the caller formats this
    ''' value into a 10-digit field.
    ''' </summary>
    Private Function FolhaParcelaRedutora(ByVal glfDados As clsContainer) As Double
        Dim rsParcela = glfTCERJ_293_DAL.ObtemParcelaRedutora(
                glfDados.FieldByName("nmFisicoDB").AsString, glfCompetencia,
                glfDados.FieldByName("cdMatricula").AsDouble,
                CShort(glfDados.FieldByName("sqContrato").AsInteger))
        FolhaParcelaRedutora = 0
        If glfTCERJ_293_DAL.TemErro Then
            Erros.Add($"FolhaParcelaRedutora: {glfTCERJ_293_DAL.ObtemErro}")
            FolhaParcelaRedutora = 0
        Else
            If Not rsParcela.EOF Then _
                    FolhaParcelaRedutora = rsParcela.FieldByName("valor").AsDouble
        End If
    End Function
#End Region

#Region "Lançamento"
    ''' <summary>
    ''' Selects by competência only; the employee selection used by the other two files is not
    ''' applied here.
    ''' </summary>
    Private Function LancamentoGera() As Boolean
        RaiseEvent Notifica("Gerando Lançamento", "", "Selecionando Registros", "")
        Dim gfl_RsTemp = glfTCERJ_293_DAL.ObtemDadosLancamento(glfCompetencia)
        If glfTCERJ_293_DAL.TemErro Then
            Erros.Add($"Lançamento: {glfTCERJ_293_DAL.ObtemErro}")
            Return False
        End If
        If gfl_RsTemp.EOF Then
            Erros.Add("Lançamento: nenhum registro selecionado")
            Return False
        End If

        Dim qtLinhas As Integer = 0
        Dim vlTotal As Double = 0

        Dim notifFormat As String = $"{{0}} de {gfl_RsTemp.Count}"

        Dim sb = CriaStringBuilder(102, gfl_RsTemp.Count)
        ' 5 + 96 spaces + "3" = 102; every Lançamento line ends with "3".
        sb.AppendLine($"HH001{Space(96)}3")
        While Not gfl_RsTemp.EOF
            qtLinhas += 1
            RaiseEvent Notifica("Gerando Lançamento", "",
                    "Processando", String.Format(notifFormat, qtLinhas))
            LancamentoDetalhe(sb, gfl_RsTemp)

            vlTotal += gfl_RsTemp.FieldByName("vlMensal").AsDouble
            gfl_RsTemp.MoveNext()
        End While
        ' "TT" + 15-digit count + 15-digit vlMensal total in cents + 69 spaces + "3" = 102.
        sb.AppendLine($"TT{qtLinhas:000000000000000}{TrataValor(vlTotal, 15)}{Space(69)}3")

        Return ValidaEGrava(sb.ToString, 102, "Lancamento")
    End Function

    ''' <summary>
    ''' The sized parts total 98 of the 102 characters, so inOperacao and the three Incide flags
    ''' must be one character each.
    ''' </summary>
    Private Sub LancamentoDetalhe(ByVal sb As Text.StringBuilder,
                                  ByVal glfDados As clsContainer)
        sb.Append($"DD{glfUnidadeAuditada}{glfDados.FieldByName("NrCpf").AsCurrency:00000000000}")
        sb.Append(
            $"{glfDados.FieldByName("cdMatricula").AsDouble}{glfDados.FieldByName("sqContrato").AsInteger,2:00}".
                TamanhoExato(20))
        sb.Append($"{glfCompetencia:yyyyMM}")
        sb.Append($"{glfDados.FieldByName("TipoFolha").AsInteger,1:0}")
        sb.Append($"{glfDados.FieldByName("SeqFolhaExtra").AsInteger,2:00}")

        sb.Append(glfDados.FieldByName("inOperacao").AsString)
        ' Verba and empresa as four digits each, e.g. 12 and 7 give "00120007".
        sb.Append($"{glfDados.FieldByName("cdVerba").AsInteger,4:0000}{glfDados.FieldByName("cdEmpresa").AsInteger,4:0000}")
        sb.Append($"  ")
        sb.Append(glfDados.FieldByName("DsAbreviada").AsString.TamanhoExato(20))
        sb.Append(TrataValor(Convert.ToDouble(glfDados.FieldByName("vlMensal").AsCurrency), 15))
        sb.Append(glfDados.FieldByName("IncideIR").AsString)
        sb.Append(glfDados.FieldByName("IncidePrev").AsString)
        sb.Append(glfDados.FieldByName("IncideTeto").AsString)

        sb.AppendLine($"{Space(4)}3")
    End Sub
#End Region

#Region "Compartilhado"
    Private Function MontaNomeArquivo(parArquivo As String) As String
        ' E.g. folder "C:\Out", poder "X", unidade "000042" give "C:\Out\MX" + yyyyMM +
        ' "000042Servidor.txt". The names Gera passes must match the "{name}.txt" that
        ' ValidaEGrava writes.
        Return $"{glfPasta}\M{glfPoder}{glfCompetencia:yyyyMM}{glfUnidadeAuditada}{parArquivo}"
    End Function
    ''' <summary>
    ''' Returns True when the target is absent or was deleted. A "No" answer or a failed delete
    ''' records a message and returns False, which switches that file off in Gera.
    ''' </summary>
    Private Function ValidaArquivo(parArquivo As String) As Boolean
        Dim nomeArquivo As String = MontaNomeArquivo(parArquivo)
        If Not IO.File.Exists(nomeArquivo) Then _
                Return True
        If supFMsgBox($"Arquivo {nomeArquivo} existente. Deseja substituir?",
                      vbYesNo + vbQuestion, 0) = vbNo Then
            Erros.Add($"{parArquivo}: geração cancelada pelo usuário")
            Return False
        End If
        Try
            IO.File.Delete(nomeArquivo)
        Catch ex As Exception
            Erros.Add($"{parArquivo}: Não foi possível excluir o arquivo {nomeArquivo} já existente")
            Return False
        End Try
        Return True
    End Function

    Private Function CriaStringBuilder(ByVal charsPorLinha As Integer, ByVal numeroLinhas As Integer) As Text.StringBuilder
        ' Adds two lines for header and trailer and two characters per line for CR LF, e.g. 100
        ' rows of 418 give 420 × 102 = 42,840. This is only a starting capacity.
        Return New Text.StringBuilder((charsPorLinha + 2) * (2 + numeroLinhas))
    End Function
    Private Function ValidaEGrava(ByVal texto As String, ByVal charsPorLinha As Integer,
                                  ByVal nomeArquivo As String) As Boolean
        ' AppendLine ends each line with Environment.NewLine (CR LF on Windows). Splitting on LF
        ' leaves the CR on each piece, hence one more than the layout width. The empty piece after
        ' the last LF is skipped by the length > 0 test.
        charsPorLinha += 1
        With texto.Split(ChrW(10))
            If .Any(Function(linha) linha.ToString.Length > 0 And Not linha.ToString.Length = charsPorLinha) Then
                Erros.Add($"{nomeArquivo}: arquivo contém linhas com tamanho diferente de {charsPorLinha - 1}")
                Return False
            End If
        End With
        ' Writes only when every line passed. A rejected file leaves no output, even if
        ' ValidaArquivo already deleted the old one. Code page 1252 uses one byte per character,
        ' so the checked widths match the bytes written.
        IO.File.WriteAllText(MontaNomeArquivo($"{nomeArquivo}.txt"),
                texto, System.Text.Encoding.GetEncoding(1252))
        Return True
    End Function

    ''' <summary>
    ''' Converts to cents with CLng, which sends ties to the even number, and zero-pads on the left,
    ''' e.g. 1234.56 at width 15 gives "000000000123456". PadLeft never truncates, so a longer
    ''' number lengthens the line.
    ''' </summary>
    Private Function TrataValor(ByVal parNumero As Double, ByVal parTamanho As Short) As String
        Return CLng(parNumero * 100).ToString.PadLeft(parTamanho, "0"c)
    End Function
#End Region

#End Region
End Class
