' Drives the MSC importer with files the tests write themselves. Xbrl builds XBRL GL text, Csv
' builds semicolon-separated text, and both are saved as UTF-8 into a folder owned by the test
' instance. Importar chains reading, validation, conversion and the balance check, stopping at the
' first failure. It uses small fixed catalogues: three accounts, three sets of complementary
' information and one Poder. Accepted files are checked for the movement summed per account and
' complementary information. Refused files are checked for a fragment of the message expected from
' the rule they break, and one malformed CSV is expected to throw.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading
Imports JALVIVIK.Xbrl.Importador
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Imports Xunit

Namespace Testes.XbrlImportador

    ''' <summary>
    ''' Balance-matrix files (XBRL and CSV) written by the test, then read, validated and converted
    ''' by ImportadorService with the dictionaries its caller (XbrlAppService) builds: account,
    ''' natureza and fonte codes without dots, Poder keyed by its code without dots.
    ''' </summary>
    Public Class ImportadorServiceTestes
        Implements IDisposable

        ''' <summary>
        ''' A GUID per instance keeps files from different tests apart.
        ''' </summary>
        Private ReadOnly _pasta As String = Path.Combine(Path.GetTempPath(), "xbrlimp_" & Guid.NewGuid().ToString("N"))

        ''' <summary>
        ''' Keys are account codes without dots, and CODIGO holds the dotted form. 111110100 and
        ''' 218810100 are analytic ("A") with current accounts 102 and 103. 111100000 is synthetic
        ''' ("S") and is what triggers "não é o último nível".
        ''' </summary>
        Private ReadOnly _planoConta As New Dictionary(Of String, PLANO_CONTA) From {
            {"111110100", New PLANO_CONTA With {.ID = 11, .CODIGO = "1.1.1.1.1.01.00", .Tipo = "A"c, .cdContaCorrenteTC = 102}},
            {"218810100", New PLANO_CONTA With {.ID = 12, .CODIGO = "2.1.8.8.1.01.00", .Tipo = "A"c, .cdContaCorrenteTC = 103}},
            {"111100000", New PLANO_CONTA With {.ID = 13, .CODIGO = "1.1.1.1.0.00.00", .Tipo = "S"c, .cdContaCorrenteTC = 0}}}
        ''' <summary>
        ''' Set 2 ("PO-FP") fits the XBRL entries, and set 3 ("PO-FP-DC") fits the CSV entries that
        ''' carry DC.
        ''' </summary>
        Private ReadOnly _conjuntos As New List(Of ConjuntoDeInfComplementares) From {
            New ConjuntoDeInfComplementares With {.Codigo = 1, .CodigosInformacoesComplementares = "PO"},
            New ConjuntoDeInfComplementares With {.Codigo = 2, .CodigosInformacoesComplementares = "PO-FP"},
            New ConjuntoDeInfComplementares With {.Codigo = 3, .CodigosInformacoesComplementares = "PO-FP-DC"}}
        ''' <summary>
        ''' Only Poder 10131 is allowed, so a file using 20231 is refused.
        ''' </summary>
        Private ReadOnly _poderes As New Dictionary(Of String, Poder) From {
            {"10131", New Poder With {.Id = 1, .Codigo = "10.131", .Nomenclatura = "Poder Executivo - Prefeitura Municipal"}}}

        Public Sub New()
            Directory.CreateDirectory(_pasta)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Directory.Delete(_pasta, True)
        End Sub

        Private Function Arquivo(nome As String, conteudo As String) As String
            Dim locCaminho = Path.Combine(_pasta, nome)
            ' UTF8Encoding(False) writes no byte-order mark.
            File.WriteAllText(locCaminho, conteudo, New UTF8Encoding(False))
            Return locCaminho
        End Function

        ''' <summary>One XBRL GL entryDetail per line: account, {type, code} pairs, amount, D/C, kind.</summary>
        Private Shared Function Xbrl(entidade As String, periodo As String, ParamArray linhas As Object()()) As String
            Dim sb As New StringBuilder
            sb.AppendLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
            sb.AppendLine("<xbrli:xbrl xmlns:xbrli=""http://www.xbrl.org/2003/instance"" xmlns:gl-cor=""http://www.xbrl.org/int/gl/cor/2015-03-25"" xmlns:gl-bus=""http://www.xbrl.org/int/gl/bus/2015-03-25"">")
            sb.AppendLine("  <xbrli:context id=""C1"">")
            sb.AppendLine($"    <xbrli:entity><xbrli:identifier scheme=""http://siconfi.tesouro.gov.br"">{entidade}</xbrli:identifier></xbrli:entity>")
            ' The context instant is fixed, whatever period is passed.
            sb.AppendLine("    <xbrli:period><xbrli:instant>2023-01-31</xbrli:instant></xbrli:period>")
            sb.AppendLine("  </xbrli:context>")
            sb.AppendLine("  <gl-cor:accountingEntries>")
            sb.AppendLine($"    <gl-cor:documentInfo><gl-bus:periodIdentifier contextRef=""C1"">{periodo}</gl-bus:periodIdentifier></gl-cor:documentInfo>")
            sb.AppendLine("    <gl-cor:entryHeader>")
            ' n starts from 1 for the first entry, matching the numbering the importer reads in
            ' lineNumberCounter.
            Dim n = 0
            For Each l In linhas
                n += 1
                sb.AppendLine("      <gl-cor:entryDetail>")
                sb.AppendLine($"        <gl-cor:lineNumberCounter contextRef=""C1"">{n}</gl-cor:lineNumberCounter>")
                sb.AppendLine($"        <gl-cor:account><gl-cor:accountMainID contextRef=""C1"">{l(0)}</gl-cor:accountMainID>")
                ' Each pair is {type, code}. The code goes into accountSubID and the type into
                ' accountSubType, which is the reverse of the array order.
                For Each ic As String() In CType(l(1), String()())
                    sb.AppendLine($"          <gl-cor:accountSub><gl-cor:accountSubID>{ic(1)}</gl-cor:accountSubID><gl-cor:accountSubType>{ic(0)}</gl-cor:accountSubType></gl-cor:accountSub>")
                Next
                sb.AppendLine("        </gl-cor:account>")
                sb.AppendLine($"        <gl-cor:amount contextRef=""C1"" unitRef=""BRL"" decimals=""2"">{l(2)}</gl-cor:amount>")
                sb.AppendLine($"        <gl-cor:debitCreditCode contextRef=""C1"">{l(3)}</gl-cor:debitCreditCode>")
                sb.AppendLine($"        <gl-cor:xbrlInfo><gl-cor:xbrlInclude contextRef=""C1"">{l(4)}</gl-cor:xbrlInclude></gl-cor:xbrlInfo>")
                sb.AppendLine("      </gl-cor:entryDetail>")
            Next
            sb.AppendLine("    </gl-cor:entryHeader>")
            sb.AppendLine("  </gl-cor:accountingEntries>")
            sb.AppendLine("</xbrli:xbrl>")
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' CONTA plus six IC/TIPO pairs gives 13 columns before Valor, Tipo_valor and
        ''' Natureza_valor, which is the layout for years other than 2020 and 2021.
        ''' </summary>
        Private Const cCabecalho As String = "CONTA;IC1;TIPO1;IC2;TIPO2;IC3;TIPO3;IC4;TIPO4;IC5;TIPO5;IC6;TIPO6;Valor;Tipo_valor;Natureza_valor"

        Private Shared Function Csv(primeiraLinha As String, ParamArray linhas As String()) As String
            ' The first line, the header and every data line, including the last, end with CRLF.
            Return primeiraLinha & vbCrLf & cCabecalho & vbCrLf & String.Join(vbCrLf, linhas) & vbCrLf
        End Function

        ''' <summary>Runs the caller's sequence (read, validate, convert, check balances) in the culture the run was started in (pt-BR, as .ci/run sets LANG).</summary>
        Private Function Importar(arquivo As String, movimentos As ListaMovimentosCCMSCDTO, mensagens As StringBuilder, Optional exercicio As Short = 2023) As Boolean
            Dim servico As New ImportadorService()
            ' Inicializar hands over the list that the conversion fills.
            servico.Inicializar(movimentos)
            ' AndAlso stops at the first step that fails, and mensagens collects the reasons for
            ' the assertions.
            Return servico.LerArquivoMSC(arquivo, mensagens) AndAlso
                servico.ValidarDados(exercicio, "1234", New Dictionary(Of String, NATUREZA), New Dictionary(Of String, FONTEDESTINACAO), _planoConta,
                                     New Dictionary(Of Integer, FUNCAO_DESPESA), New Dictionary(Of Integer, SUBFUNCAO_DESPESA), _conjuntos, _poderes,
                                     New Dictionary(Of String, COMPLEMENTOFONTE), mensagens) AndAlso
                servico.ConverterParaMovimentosMSC(New Dictionary(Of String, NATUREZA), New Dictionary(Of String, FONTEDESTINACAO), _planoConta, _conjuntos, _poderes,
                                                   New Dictionary(Of String, COMPLEMENTOFONTE)) AndAlso
                servico.ValidarSaldos(mensagens)
        End Function

        <Fact>
        Public Sub ImportaXbrl_SomaOsValoresPorContaEInformacoesComplementares()
            ' PO 10131 and FP 1 match set 2 and the only allowed Poder.
            Dim ics = New String()() {New String() {"PO", "10131"}, New String() {"FP", "1"}}
            ' The two debit period changes add up to TotalDebitos 300 and the credit gives
            ' TotalCreditos 500. The final balance closes because 1000 + 300 − 500 = 800.
            Dim arquivo = Me.Arquivo("msc.xbrl", Xbrl("1234EX", "2023-01",
                New Object() {"111110100", ics, "1000.00", "D", "beginning_balance"},
                New Object() {"111110100", ics, "200.00", "D", "period_change"},
                New Object() {"111110100", ics, "100.00", "D", "period_change"},
                New Object() {"111110100", ics, "500.00", "C", "period_change"},
                New Object() {"111110100", ics, "800.00", "D", "ending_balance"}))
            Dim movimentos As New ListaMovimentosCCMSCDTO
            Dim mensagens As New StringBuilder

            Assert.True(Importar(arquivo, movimentos, mensagens), mensagens.ToString())

            ' The month comes from the period "2023-01".
            Assert.Equal(1S, movimentos.MesImportado)
            Dim m = Assert.Single(movimentos.ListaMovimentos)
            Assert.Equal("111110100", m.NivelContabil)
            ' IdPlanoConta 11 and current account 102 come from the catalogue entry for 111110100.
            Assert.Equal(11, m.IdPlanoConta)
            Assert.Equal(102, m.cdContaCorrenteTCE)
            Assert.Equal(1S, m.PoderOrgao)
            Assert.Equal("F"c, m.AtributoFP)
            Assert.Equal(1000D, m.SaldoInicialDeb)
            Assert.Equal(300D, m.TotalDebitos)
            Assert.Equal(500D, m.TotalCreditos)
            Assert.Equal(800D, m.SaldoFinalDeb)
        End Sub

        <Fact>
        Public Sub ImportaXbrl_AceitaXbrlIncludeEmLinhaIndentada()
            Dim ics = New String()() {New String() {"PO", "10131"}, New String() {"FP", "1"}}
            ' The two Replace calls put xbrlInclude on its own indented line inside xbrlInfo. The
            ' reader must still find the movement kind and the FP attribute there.
            Dim texto = Xbrl("1234EX", "2023-01", New Object() {"111110100", ics, "200.00", "D", "beginning_balance"},
                             New Object() {"111110100", ics, "200.00", "D", "ending_balance"}) _
                .Replace("<gl-cor:xbrlInfo><gl-cor:xbrlInclude", "<gl-cor:xbrlInfo>" & vbLf & "          <gl-cor:xbrlInclude") _
                .Replace("</gl-cor:xbrlInclude></gl-cor:xbrlInfo>", "</gl-cor:xbrlInclude>" & vbLf & "        </gl-cor:xbrlInfo>")
            Dim movimentos As New ListaMovimentosCCMSCDTO
            Dim mensagens As New StringBuilder

            Assert.True(Importar(Arquivo("indentado.xbrl", texto), movimentos, mensagens), mensagens.ToString())
            Assert.Equal("F"c, Assert.Single(movimentos.ListaMovimentos).AtributoFP)
        End Sub

        <Fact>
        Public Sub ImportaCsv_ConverteContaComDividaConsolidada()
            ' The CSV uses the dotted account code, and each information value comes before its
            ' type: "10131;PO" is Poder 10131.
            Dim arquivo = Me.Arquivo("msc.csv", Csv("1234EX;2023-02",
                "2.1.8.8.1.01.00;10131;PO;1;FP;1;DC;;;;;;;1000.00;beginning_balance;C",
                "2.1.8.8.1.01.00;10131;PO;1;FP;1;DC;;;;;;;250.50;period_change;C",
                "2.1.8.8.1.01.00;10131;PO;1;FP;1;DC;;;;;;;50.50;period_change;D",
                "2.1.8.8.1.01.00;10131;PO;1;FP;1;DC;;;;;;;1200.00;ending_balance;C"))
            Dim movimentos As New ListaMovimentosCCMSCDTO
            Dim mensagens As New StringBuilder

            Assert.True(Importar(arquivo, movimentos, mensagens), mensagens.ToString())

            Assert.Equal(2S, movimentos.MesImportado)
            Dim m = Assert.Single(movimentos.ListaMovimentos)
            ' The dotted code "2.1.8.8.1.01.00" comes back without dots as NivelContabil, with the
            ' catalogue's current account 103.
            Assert.Equal("218810100", m.NivelContabil)
            Assert.Equal(103, m.cdContaCorrenteTCE)
            ' The DC column value 1 is expected to give DividaConsolidada "N".
            Assert.Equal("N"c, m.DividaConsolidada)
            ' On the credit side, 1000 + 250.50 − 50.50 = 1200, so the final balance closes.
            Assert.Equal(1000D, m.SaldoInicialCre)
            Assert.Equal(250.5D, m.TotalCreditos)
            Assert.Equal(50.5D, m.TotalDebitos)
            Assert.Equal(1200D, m.SaldoFinalCre)
        End Sub

        ''' <summary>Files that the validator refuses, one broken rule each.</summary>
        <Theory>
        <InlineData("9999EX;2023-01", "111110100;10131;PO;1;FP", "Identificação da Entidade")>
        <InlineData("1234EX;2024-01", "111110100;10131;PO;1;FP", "exercício do arquivo da MSC (2024)")>
        <InlineData("1234EX;2023-01", "111100000;10131;PO;1;FP", "não é o último nível")>
        <InlineData("1234EX;2023-01", "111110100;20231;PO;1;FP", "Poder/Órgão 20231 não é permitida")>
        <InlineData("1234EX;2023-01", "111110100;10131;PO;3;FP", "Atributo do Superávit Financeiro 3 é inválida")>
        <InlineData("1234EX;2023-01", "111110100;10131;PO;1;FP;0;DC", "não corresponde a Conta Corrente definida para o Nivel Contábil (102)")>
        <InlineData("1234EX;2023-01", "999999999;10131;PO;1;FP", "não foi encontrado na Matriz")>
        Public Sub ValidarDados_RecusaArquivoComRegraViolada(primeiraLinha As String, contaEInformacoes As String, trechoEsperado As String)
            ' The cases break, in order: the entity (9999EX against 1234), the year (2024 against
            ' 2023), the last-level rule, the allowed Poder, the FP value, the current account (DC
            ' on an account with 102) and the account's existence.
            Dim colunas = contaEInformacoes.Split(";"c).ToList()
            ' The columns are padded to 13 so that the value always lands under Valor. For
            ' example, "111110100;10131;PO;1;FP" has 5 fields and gets 8 empty ones.
            While colunas.Count < 13 : colunas.Add("") : End While
            Dim arquivo = Me.Arquivo("recusado.csv", Csv(primeiraLinha, String.Join(";", colunas) & ";10.00;beginning_balance;D"))
            Dim movimentos As New ListaMovimentosCCMSCDTO
            Dim mensagens As New StringBuilder

            Assert.False(Importar(arquivo, movimentos, mensagens))

            Assert.Contains(trechoEsperado, mensagens.ToString())
            ' A refused file must leave the movement dictionary empty.
            Assert.Empty(movimentos.Dicionario)
        End Sub

        <Fact>
        Public Sub ValidarSaldos_RecusaSaldoFinalQueNaoFecha()
            ' The expected final debit is 100 − 40 = 60, so the stated 100 does not close and
            ' ValidarSaldos refuses the file.
            Dim arquivo = Me.Arquivo("saldo.csv", Csv("1234EX;2023-01",
                "111110100;10131;PO;1;FP;;;;;;;;;100.00;beginning_balance;D",
                "111110100;10131;PO;1;FP;;;;;;;;;40.00;period_change;C",
                "111110100;10131;PO;1;FP;;;;;;;;;100.00;ending_balance;D"))
            Dim mensagens As New StringBuilder

            Assert.False(Importar(arquivo, New ListaMovimentosCCMSCDTO, mensagens))

            Assert.Contains("Nivel Contábil 111110100. O Saldo Atual não corresponde", mensagens.ToString())
        End Sub

        ''' <summary>Structure errors stop the reading with a message.</summary>
        <Theory>
        <InlineData("a.xbrl", "<xbrli:xbrl xmlns:xbrli=""http://www.xbrl.org/2003/instance""><xbrli:context>", "A estrutura do arquivo XBRL é inválida")>
        <InlineData("b.csv", "1234EX;2023-01" & vbCrLf & "CONTA;IC1;TIPO1;Valor", "Cabeçalho das colunas é inválido. Linha 2")>
        <InlineData("c.csv", "1234EX;2023-14" & vbCrLf & cCabecalho, "Mês informado no arquivo Inválido (14). Linha 1")>
        <InlineData("d.csv", "1234EX;2023-01" & vbCrLf & cCabecalho & vbCrLf & vbCrLf, "Conteúdo Vazio. Linha 3")>
        Public Sub LerArquivoMSC_RecusaEstruturaInvalida(nome As String, conteudo As String, trechoEsperado As String)
            ' The cases cover unclosed XBRL, a header with too few columns, month 14 and an empty
            ' third line. The message must name the line: 2 for the header, 1 for the period and 3
            ' for the content.
            Dim mensagens As New StringBuilder

            ' A structural error ends the chain at reading, so no later step runs.
            Assert.False(Importar(Arquivo(nome, conteudo), New ListaMovimentosCCMSCDTO, mensagens))

            Assert.Contains(trechoEsperado, mensagens.ToString())
        End Sub

        ''' <summary>A period without the month breaks the CSV reading, which is handed on as an exception.</summary>
        <Fact>
        Public Sub LerArquivoMSC_CsvComPeriodoIncompleto_RepassaErroDeEstrutura()
            Dim arquivo = Me.Arquivo("e.csv", Csv("1234EX;2023", "111110100;10131;PO;1;FP;;;;;;;;;1.00;beginning_balance;D"))

            ' ThrowsAny accepts any exception type, so only the message is pinned down.
            Dim ex = Assert.ThrowsAny(Of Exception)(Function() Importar(arquivo, New ListaMovimentosCCMSCDTO, New StringBuilder))

            Assert.Equal("Erro de Estrutura do Arquivo CSV.", ex.Message)
        End Sub

    End Class

End Namespace
