' Checks small domain types used for the fiscal-management transmission. It covers how
' EventoEsfinge splits its year/bimester text and reports its transmission time, the description
' CriticaGeracao gives for its occurrence type, the image flag Json derives from its text, and how
' Newtonsoft.Json reads the transmission replies and their ToString formats. It also checks the
' default start of FiltroEsfinge. Every test builds its own objects, and no state is shared
' between them.
Imports JALTENOR.CP.Dominio
Imports Newtonsoft.Json
Imports Xunit

Namespace Testes.JALTENORCPDominio

    Public Class JALTENORCPDominioTestes

        ''' <summary>
        ''' Every constructor argument is fixed except the year/bimester text and the transmission
        ''' time, which the first test varies. The integer 7 just before anoBimestre is the value
        ''' cdGestaoFiscal is expected to return as the string "7".
        ''' </summary>
        Private Shared Function NovoEvento(anoBimestre As String, dataHoraTransmissao As Date?) As EventoEsfinge
            Return New EventoEsfinge(10, "5", ESfingeConstantes.enuAssuntoTCE.GESTAO_FISCAL, "CTRL", "REG",
                ESfingeConstantes.enuTipoOperacao.ENVIAR, ESfingeConstantes.enuSituacaoTransmissao.PENDENTE,
                "", 0, "", 0, 0, #1/1/2024#, #1/1/2024#, #2/29/2024#, #1/1/2024#, 1, 7, anoBimestre, 3,
                0, 0, "", #3/1/2024#, dataHoraTransmissao, "{}", "", "")
        End Function

        ''' <summary>
        ''' For "2024/3", the text before the slash becomes the year (2024) and the text after it
        ''' the bimester (3). For Nothing, both are expected to be 0 rather than an exception.
        ''' </summary>
        <Theory>
        <InlineData("2024/3", 2024, 3)>
        <InlineData(Nothing, 0, 0)>
        Public Sub EventoEsfinge_AnoBimestre_DaOAnoEOBimestreDaGestaoFiscal(anoBimestre As String, ano As Integer, bimestre As Integer)
            Dim evento = NovoEvento(anoBimestre, Nothing)
            Assert.Equal(ano, evento.AnoGestaoFiscal)
            Assert.Equal(bimestre, evento.BimestreGestaoFiscal)
            Assert.Equal("7", evento.cdGestaoFiscal)
            ' A Nothing transmission time reads back as Date.MinValue. A given time is returned
            ' unchanged, as the next assertion shows.
            Assert.Equal(Date.MinValue, evento.DataHoraTransmissao)
            Assert.Equal(#3/5/2024 10:00:00 AM#, NovoEvento("2024/3", #3/5/2024 10:00:00 AM#).DataHoraTransmissao)
        End Sub

        <Theory>
        <InlineData(CriticaBase.enuTipoOcorrencia.Erro, "Erro")>
        <InlineData(CriticaBase.enuTipoOcorrencia.Aviso, "Aviso")>
        Public Sub CriticaGeracao_DescricaoDoTipo(tipo As CriticaBase.enuTipoOcorrencia, descricao As String)
            Assert.Equal(descricao, New CriticaGeracao(tipo, "Empenho sem credor").DescriçãoTipo)
        End Sub

        ''' <summary>
        ''' The image is 1 only when there is text: "{""a"":1}" gives 1, while empty and Nothing
        ''' both give 0. ToString returns that same number as text.
        ''' </summary>
        <Theory>
        <InlineData("{""a"":1}", 1)>
        <InlineData("", 0)>
        <InlineData(Nothing, 0)>
        Public Sub Json_MarcaImagemSoQuandoHaTexto(texto As String, imagem As Short)
            Dim json As New Json(texto)
            Assert.Equal(imagem, json.Imagem)
            Assert.Equal(CStr(imagem), json.ToString())
        End Sub

        <Fact>
        Public Sub RetornoTransmissao_LidoDoJsonDoTCE()
            ' The JSON property names must match the member names. A restriction's ToString uses
            ' only descricaoAssunto and complementoMensagem, so its code and the impeditive flag
            ' do not appear in the expected text.
            Dim sucesso = JsonConvert.DeserializeObject(Of EsfingeRetornoTransmissaoSucesso)(
                "{""codigoRegistroInformacao"":""R1"",""restricoesCONs"":[{""codigoRestricao"":""C1"",""descricaoAssunto"":""Empenho"",""complementoMensagem"":""sem saldo"",""indicativoRestricaoImpeditivo"":""S""}]}")
            Assert.Equal("R1", sucesso.codigoRegistroInformacao)
            Assert.Equal("Restricao: Empenho - sem saldo", sucesso.restricoesCONs.Single().ToString())

            Dim erro = JsonConvert.DeserializeObject(Of EsfingeRetornoTransmissaoErro(Of Object))(
                "{""status"":""400"",""mensagem"":""falhou"",""erros"":[{""etapaErro"":""VALIDACAO"",""acao"":""corrigir"",""categoria"":2,""mensagem"":""valor inválido""}]}")
            ' The error line joins etapaErro, acao, categoria and mensagem with " - ", each after
            ' its own label, and the numeric categoria prints as-is.
            Assert.Equal("Etapa: VALIDACAO - Ação: corrigir - Categoria: 2 - valor inválido", erro.erros.Single().ToString())

            Dim servidor = JsonConvert.DeserializeObject(Of EsfingeRetornoTransmissaoErroServidor)("{""statusCode"":500,""error"":""Internal Server Error""}")
            ' The JSON key "error" lands in the member error_, and the same holds for the
            ' field-validation reply below.
            Assert.Equal("Internal Server Error", servidor.error_)

            Dim validacao = JsonConvert.DeserializeObject(Of EsfingeRetornoTransmissaoValidacoesCampos)(
                "{""status"":422,""error"":""Unprocessable"",""mensagenValidacaoCampos"":[{""nomeCampo"":""dtEmissao"",""mensagem"":""obrigatório""}]}")
            Assert.Equal("Unprocessable", validacao.error_)
            Assert.Equal("Campo: dtEmissao - obrigatório", validacao.mensagenValidacaoCampos.Single().ToString())
        End Sub

        <Fact>
        Public Sub FiltroEsfinge_ComecaNaDataInicialDoEsfinge()
            Dim filtro As New FiltroEsfinge()
            ' The default DataInicial is the constant converted with CDate. The second assertion
            ' pins the constant's value, so changing the constant fails this test as well.
            Assert.Equal(CDate(ESfingeConstantes.DATA_INICIO_FILTRO), filtro.DataInicial)
            Assert.Equal(#1/1/2021#, filtro.DataInicial)
            Assert.True(filtro.ConsideraData)
        End Sub

    End Class

End Namespace
