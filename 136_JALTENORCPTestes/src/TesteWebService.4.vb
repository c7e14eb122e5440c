' Builds fixed sample payloads for the LDO submission and runs two NUnit tests that send them
' through the web-service layer. Both tests get a Net.WebClient from TestAutenticacaoPadrao and
' pass that same client to every service call. The first test uploads a default file and checks
' the reply before sending the hand-built LDO. The second asks
' Aplicacao.LeiDiretrizOrcamentariaWebService for a view model and converts it with ObterJson.
' LDODadosMock builds the hand-built LDO from one-item lists made by small per-section helpers,
' with every quantidadeRegistros field set to match. The helpers after the region return single
' default records for other DTO families, filled with placeholder strings.
Imports System.Net
Imports JALTENOR.CP.Dados
Imports Newtonsoft.Json
Imports NUnit.Framework

Partial Public Class TesteWebService

#Region "LEI DE DIRETRIZ ORÇAMENTÁRIA"

    ''' <summary>
    ''' End-to-end path with hand-built data: get the client, upload a file, then send the LDO. Each
    ''' step asserts before the next runs, so a failed upload stops the test before any LDO is sent.
    ''' </summary>
    <Test()>
    Public Sub TestLeiDiretrizOrcamentariaWebService()
        ' One client instance serves both the upload and the LDO send, so whatever state
        ' TestAutenticacaoPadrao leaves on it is seen by both calls.
        Dim wc As Net.WebClient
        wc = TestAutenticacaoPadrao()

        Dim uj As UploadArquivoJson = UploadArquivoJsonPadrao()

        ' The upload's string reply must not be empty. The message passed to the assertion is what
        ' NUnit reports when it is.
        Dim retornoUpload As String = UploadServico.UploadArquivo(wc, uj)
        NUnit.Framework.Assert.IsNotEmpty(retornoUpload, "Não foi feito o upload do arquivo")

        ' The payload comes entirely from the local fixture helpers below, so this test does not
        ' depend on what the Aplicacao layer produces.
        Dim ldoJson As LeiDiretrizOrcamentariaDTOJson = LDODadosMock()

        ' Only idRetorno on the returned object is checked. The rest of the reply is not
        ' inspected, so a reply carrying any non-empty id passes.
        Assert.IsNotEmpty(LeiDiretrizOrcamentariaServico.EnviarLeiDiretrizOrcamentaria(wc, ldoJson).idRetorno, "Não foi feito o envio do LDO")

    End Sub

    ''' <summary>
    ''' Same send as the test above, but the payload comes from the Aplicacao web-service class
    ''' instead of LDODadosMock. No file upload is done first.
    ''' </summary>
    <Test()>
    Public Sub TestLeiDiretrizOrcamentariaWebServiceComMockDeServico()
        Dim wcMock As Net.WebClient

        wcMock = TestAutenticacaoPadrao()
        ' The True argument is passed to the constructor unchanged. Obter and ObterJson below are
        ' both called on this instance.
        Dim wsLDO As New Aplicacao.LeiDiretrizOrcamentariaWebService(True)
        ' Obter is called with 0, 0 and Nothing. The view model it returns is the only input to
        ' the JSON conversion on the next step.
        Dim ldo As Aplicacao.LeiDiretrizOrcamentariaWebServiceViewModel = wsLDO.Obter(0, 0, Nothing)

        ' ObterJson turns the view model into the same LeiDiretrizOrcamentariaDTOJson type that
        ' the first test builds by hand, so both tests reach the service with one payload shape.
        Dim mockJson As LeiDiretrizOrcamentariaDTOJson = wsLDO.ObterJson(ldo)

        ' Passes only if the service reply carries a non-empty idRetorno, the same check as in the
        ' first test.
        Assert.IsNotEmpty(LeiDiretrizOrcamentariaServico.EnviarLeiDiretrizOrcamentaria(wcMock, mockJson).idRetorno, "Não foi feito o envio do LDO")

    End Sub

    ''' <summary>
    ''' Fills every scalar field with a placeholder, then attaches exactly one record to each child
    ''' list using the per-section helpers. The object is created fresh on each call, so tests never
    ''' share or alter each other's fixture.
    ''' </summary>
    Private Function LDODadosMock() As LeiDiretrizOrcamentariaDTOJson
        Dim ldoJson As New LeiDiretrizOrcamentariaDTOJson

        With ldoJson
            ' Every field here is assigned as a string, including the year and the counts. Any
            ' numeric checking is left to whatever reads the DTO.
            .anoLDO = "1"
            .dataDevolucaoLegislativo = "2020-01-20"
            .dataEnvioLegislativo = "2020-01-20"
            .descricaoEmenta = "1"
            .numeroProtocoloLegislativo = "1"
            .numeroTextoJuridico = "1"
            ' Each count is "1" because each list below receives exactly one item. For example,
            ' quantidadeRegistrosAcao "1" matches the single AcaoLdoJson added to acoes.
            ' quantidadeRegistrosMetaPrioridade "1" matches the one MetaPrioridadeJson inside that
            ' action. If a list gains or loses items, its count here must change with it.
            .quantidadeRegistrosAcao = "1"
            .quantidadeRegistrosAlienacaoAtivo = "1"
            .quantidadeRegistrosAplicacaoAlienacaoAtivo = "1"
            .quantidadeRegistrosAudiencia = "1"
            .quantidadeRegistrosCompensacaoRenuncia = "1"
            .quantidadeRegistrosDocumentos = "1"
            .quantidadeRegistrosMetaFiscal = "1"
            .quantidadeRegistrosMetaPrioridade = "1"
            .quantidadeRegistrosPassivoContingente = "1"
            .quantidadeRegistrosPublicidades = "1"
            .quantidadeRegistrosRenunciaReceita = "1"

            ' Each list is assigned a new instance before Add. That way this method works whether
            ' or not the DTO constructor creates its lists.
            .acoes = New List(Of Dados.AcaoLdoJson)
            .acoes.Add(LDOAcoesMock)
            .alienacoes = New List(Of Dados.AlienacaoBemJson)
            .alienacoes.Add(LDOAlienacaoMock)
            .aplicacoesAlienacoes = New List(Of Dados.AplicacaoAlienacaoAtivoJson)
            .aplicacoesAlienacoes.Add(LDOAplicacoesAlienacoesMock)
            .audiencias = New List(Of Dados.AudienciaLdoJson)
            .audiencias.Add(LDOAudienciaMock)
            .compensacaoRenunciaReceitaAumentoDespesas = New List(Of Dados.CompensacaoRenunciaReceitaJson)
            .compensacaoRenunciaReceitaAumentoDespesas.Add(LDOCompensacaoMock)
            .metasFiscais = New List(Of Dados.MetaFiscalJson)
            .metasFiscais.Add(LDOMetasFiscaisMock)
            .passivoContingenteOutrosRiscosFiscais = New List(Of Dados.PassivoContingenteJson)
            .passivoContingenteOutrosRiscosFiscais.Add(LDOPassivoMock)
            .publicidades = New List(Of Dados.PublicidadeJson)
            .publicidades.Add(LDOPublicidadeMock)
            .documentos = New List(Of Dados.ArquivoLdoJson)
            .documentos.Add(LDODocumentosMock)
            .renunciaReceitasAumentoDespesas = New List(Of Dados.RenunciaReceitaJson)
            .renunciaReceitasAumentoDespesas.Add(LDORenunciaReceitasMock)

        End With

        Return ldoJson
    End Function

    ''' <summary>
    ''' One action whose metasPrioridade list holds a single entry. That single entry is what
    ''' quantidadeRegistrosMetaPrioridade "1" in LDODadosMock counts.
    ''' </summary>
    Private Function LDOAcoesMock() As AcaoLdoJson
        Dim ldoJson As New AcaoLdoJson
        ldoJson.codigoAcao = "12"
        ldoJson.tipoAcao = "1"
        ldoJson.metasPrioridade = New List(Of MetaPrioridadeJson)
        ldoJson.metasPrioridade.Add(New MetaPrioridadeJson With {.descricaoUnidadeMedida = "1", .quantidadeUnidadeMedida = "1"})

        Return ldoJson
    End Function

    ''' <summary>
    ''' The amount is a string with a dot as the decimal separator. Because it is never parsed here,
    ''' the machine's culture settings cannot change it.
    ''' </summary>
    Private Function LDOAlienacaoMock() As AlienacaoBemJson
        Dim ldoJson As New AlienacaoBemJson
        With ldoJson
            .anoAlienacao = "1"
            .descricaoAlienacao = "descrição"
            .numeroSequencial = "1234"
            .valorAlienacao = "1009.79"
        End With

        Return ldoJson
    End Function

    ''' <summary>
    ''' Uses the same numeroSequencial "1234" and amount as the alienação and compensação helpers.
    ''' The LDO sections therefore carry matching placeholder values.
    ''' </summary>
    Private Function LDOAplicacoesAlienacoesMock() As AplicacaoAlienacaoAtivoJson
        Dim ldoJson As New AplicacaoAlienacaoAtivoJson
        With ldoJson
            .anoAplicacaoAlienacao = "1"
            .descricaoAplicacao = "descrição"
            .numeroSequencial = "1234"
            .valorAplicacao = "1009.79"
        End With

        Return ldoJson
    End Function

    ''' <summary>
    ''' Unlike the other LDO helpers, the two tipo fields here are set to Integer literals, so these
    ''' properties take numbers rather than strings.
    ''' </summary>
    Private Function LDOAudienciaMock() As AudienciaLdoJson
        Dim ldoJson As New AudienciaLdoJson
        With ldoJson
            .dataAudiencia = "2020-01-20"
            .dataPrimeiraConvocacao = "2020-01-20"
            .localAudiencia = "Exemplar Exemplo"
            .nomeVeiculoComunicacao = "Exemplar Exemplo"
            .tipoAudiencia = 1
            .tipoMeioComunicacao = 1
        End With

        Return ldoJson
    End Function

    ''' <summary>
    ''' Compensation record with one sequence number, description and dot-decimal amount string,
    ''' matching the pattern of the alienação helpers.
    ''' </summary>
    Private Function LDOCompensacaoMock() As CompensacaoRenunciaReceitaJson
        Dim ldoJson As New CompensacaoRenunciaReceitaJson
        With ldoJson
            .descricaoCompensacao = "descrição"
            .numeroSequencial = "1234"
            .valorCompensacao = "1009.79"
        End With

        Return ldoJson
    End Function

#End Region

    ''' <summary>
    ''' The file content is a fixed encoded literal kept inline, so the fixture needs no file on
    ''' disk. nomeArquivo supplies the name that goes with it.
    ''' </summary>
    Private Function DocumentoLOALeiOrcamentariaAnualPadrao() As DocumentoLOAJson
        Dim documento As New DocumentoLOAJson
        documento.arquivo = "JVBERi0xLjMKJcTl8uXrp/Og0MTGCjQgMCBvYmoKPDwgL0xlbmd0aCA1IDAgUiAvRmlsdGVyIC9GbGF0ZURlY29kZSA+PgpzdHJlYW0KeAF9zksKwkAMBuC9p/hbXdhNmnmZma3iAQoBDzDoQmihzv2hL0G6kSySQP6PjOgwIsEzBcfsEETIJkiy5C74PPHAgPZWDHIBr1XyHGGyftuXQQzFCAmRfDrkHledD3jxNCNssW/THq2qhYG+cK7qY1U30Dfuur6ydw0zRRbZ0//A0w/rJjCJLi4KZW5kc3RyZWFtCmVuZG9iago1IDAgb2JqCjEzNwplbmRvYmoKMiAwIG9iago8PCAvVHlwZSAvUGFnZSAvUGFyZW50IDMgMCBSIC9SZXNvdXJjZXMgNiAwIFIgL0NvbnRlbnRzIDQgMCBSIC9NZWRpYUJveCBbMCAwIDU5NS4yOSA4NDEuODldCi9Sb3RhdGUgMCA+PgplbmRvYmoKNiAwIG9iago8PCAvUHJvY1NldCBbIC9QREYgL1RleHQgXSAvQ29sb3JTcGFjZSA8PCAvQ3MxIDcgMCBSID4+IC9Gb250IDw8IC9UVDIgOSAwIFIKPj4gPj4KZW5kb2JqCjEwIDAgb2JqCjw8IC9MZW5ndGggMTEgMCBSIC9OIDMgL0FsdGVybmF0ZSAvRGV2aWNlUkdCIC9GaWx0ZXIgL0ZsYXRlRGVjb2RlID4+CnN0cmVhbQp4AZ2Wd1RT2RaHz703vdASIiAl9Bp6CSDSO0gVBFGJSYBQAoaEJnZEBUYUESlWZFTAAUeHImNFFAuDgmLXCfIQUMbBUURF5d2MawnvrTXz3pr9x1nf2ee319ln733XugBQ/IIEwnRYAYA0oVgU7uvBXBITy8T3AhgQAQ5YAcDhZmYER/hEAtT8vT2ZmahIxrP27i6AZLvbLL9QJnPW/3+RIjdDJAYACkXVNjx+JhflApRTs8UZMv8EyvSVKTKGMTIWoQmirCLjxK9s9qfmK7vJmJcm5KEaWc4ZvDSejLtQ3pol4aOMBKFcmCXgZ6N8B2W9VEmaAOX3KNPT+JxMADAUmV/M5yahbIkyRRQZ7onyAgAIlMQ5vHIOi/k5aJ4AeKZn5IoEiUliphHXmGnl6Mhm+vGzU/liMSuUw03hiHhMz/S0DI4wF4Cvb5ZFASVZbZloke2tHO3tWdbmaPm/2d8eflP9Pch6+1XxJuzPnkGMnlnfbOysL70WAPYkWpsds76VVQC0bQZA5eGsT+8gAPIFALTenPMehmxeksTiDCcLi+zsbHMBn2suK+g3+5+Cb8q/hjn3mcvu+1Y7phc/gSNJFTNlReWmp6ZLRMzMDA6Xz2T99xD/48A5ac3Jwyycn8AX8YXoVVHolAmEiWi7hTyBWJAuZAqEf9Xhfxg2JwcZfp1rFGh1XwB9hTlQuEkHyG89AEMjAyRuP3oCfetbEDEKyL68aK2Rr3OPMnr+5/ofC1yKbuFMQSJT5vYMj2RyJaIsGaPfhGzBAhKQB3SgCjSBLjACLGANHIAzcAPeIACEgEgQA5YDLkgCaUAEskE+2AAKQTHYAXaDanAA1IF60AROgjZwBlwEV8ANcAsMgEdACobBSzAB3oFpCILwEBWiQaqQFqQPmULWEBtaCHlDQVA4FAPFQ4mQEJJA+dAmqBgqg6qhQ1A99CN0GroIXYP6oAfQIDQG/QF9hBGYAtNhDdgAtoDZsDscCEfCy+BEeBWcBxfA2+FKuBY+DrfCF+Eb8AAshV/CkwhAyAgD0UZYCBvxREKQWCQBESFrkSKkAqlFmpAOpBu5jUiRceQDBoehYZgYFsYZ44dZjOFiVmHWYkow1ZhjmFZMF+Y2ZhAzgfmCpWLVsaZYJ6w/dgk2EZuNLcRWYI9gW7CXsQPYYew7HA7HwBniHHB+uBhcMm41rgS3D9eMu4Drww3hJvF4vCreFO+CD8Fz8GJ8Ib4Kfxx/Ht+PH8a/J5AJWgRrgg8hliAkbCRUEBoI5wj9hBHCNFGBqE90IoYQecRcYimxjthBvEkcJk6TFEmGJBdSJCmZtIFUSWoiXSY9Jr0hk8k6ZEdyGFlAXk+uJJ8gXyUPkj9QlCgmFE9KHEVC2U45SrlAeUB5Q6VSDahu1FiqmLqdWk+9RH1KfS9HkzOX85fjya2Tq5FrleuXeyVPlNeXd5dfLp8nXyF/Sv6m/LgCUcFAwVOBo7BWoUbhtMI9hUlFmqKVYohimmKJYoPiNcVRJbySgZK3Ek+pQOmw0iWlIRpC06V50ri0TbQ62mXaMB1HN6T705PpxfQf6L30CWUlZVvlKOUc5Rrls8pSBsIwYPgzUhmljJOMu4yP8zTmuc/jz9s2r2le/7wplfkqbip8lSKVZpUBlY+qTFVv1RTVnaptqk/UMGomamFq2Wr71S6rjc+nz3eez51fNP/k/IfqsLqJerj6avXD6j3qkxqaGr4aSelleNorVGpc0xjUZmm6ayZrlmuc0x7RoWgu1BFrlWue1XjCVme7MVGYls4s5oa2u7act0T6k3as9rWOos1hno06zzhNdki5bN0G3XLdTd0JPSy9YL1+vUe+hPlGfrZ+kv0e/W3/KwNAg2mCLQZvBqKGKob9hnmGj4WMjqpGr0SqjWqM7xjhjtnGK8T7jWyawiZ1JkkmNyU1T2NTeVGC6z7TPDGvmaCY0qzW7x6Kw3FlZrEbWoDnDPMh8o3mb+SsLPYtYi50W3RZfLO0sUy3rLB9ZKVkFWG206rD6w9rEmmtdY33HhmrjY7POpt3mta2pLd92v+19O5pdsN0Wu067z/YO9iL7JvsxBz2HeIe9DvfYdHYou4R91RHr6OG4zvGM4wcneyex00mn351ZzinODc6jCwwX8BfULRhy0XHhuBxykS5kLoxfeHCh1FXbleNa6/rMTdeN53bEbcTd2D3Z/bj7Kw9LD5FHi8eUp5PnGs8LXoiXr1eRV6+3kvdi72rvpz46Pok+jT4Tvna+q30v+GH9Av12+t3z1/Dn+tf7TwQ4BKwJ6AqkBEYEVgc+CzIJEgV1BMPBAcG7gh8v0l8kXNQWAkL8Q3aFPAk1DF0V+nMYLiw0rCbsebhVeH54dwQtYkVEQ8S7SI/I0shHi40WSxZ3RslHxUXVR01Fe0WXRUuXWCxZs+RGjFqMIKY9Fh8bFXskdnKp99LdS4fj7OIK4+4uM1yWs+zacrXlqcvPrpBfwVlxKh4bHx3fEP+JE8Kp5Uyu9F+5d+UE15O7h/uS58Yr543xXfhl/JEEl4SyhNFEl8RdiWNJrkkVSeMCT0G14HWyX/KB5KmUkJSjKTOp0anNaYS0+LTTQiVhirArXTM9J70vwzSjMEO6ymnV7lUTokDRkUwoc1lmu5iO/kz1SIwkmyWDWQuzarLeZ0dln8pRzBHm9OSa5G7LHcnzyft+NWY1d3Vnvnb+hvzBNe5rDq2F1q5c27lOd13BuuH1vuuPbSBtSNnwy0bLjWUb326K3tRRoFGwvmBos+/mxkK5QlHhvS3OWw5sxWwVbO3dZrOtatuXIl7R9WLL4oriTyXckuvfWX1X+d3M9oTtvaX2pft34HYId9zd6brzWJliWV7Z0K7gXa3lzPKi8re7V+y+VmFbcWAPaY9kj7QyqLK9Sq9qR9Wn6qTqgRqPmua96nu37Z3ax9vXv99tf9MBjQPFBz4eFBy8f8j3UGutQW3FYdzhrMPP66Lqur9nf19/RO1I8ZHPR4VHpcfCj3XVO9TXN6g3lDbCjZLGseNxx2/94PVDexOr6VAzo7n4BDghOfHix/gf754MPNl5in2q6Sf9n/a20FqKWqHW3NaJtqQ2aXtMe9/pgNOdHc4dLT+b/3z0jPaZmrPKZ0vPkc4VnJs5n3d+8kLGhfGLiReHOld0Prq05NKdrrCu3suBl69e8blyqdu9+/xVl6tnrjldO32dfb3thv2N1h67npZf7H5p6bXvbb3pcLP9luOtjr4Ffef6Xfsv3va6feWO/50bA4sG+u4uvnv/Xtw96X3e/dEHqQ9eP8x6OP1o/WPs46InCk8qnqo/rf3V+Ndmqb307KDXYM+ziGePhrhDL/+V+a9PwwXPqc8rRrRG6ketR8+M+YzderH0xfDLjJfT44W/Kf6295XRq59+d/u9Z2LJxPBr0euZP0reqL45+tb2bedk6OTTd2nvpqeK3qu+P/aB/aH7Y/THkensT/hPlZ+NP3d8CfzyeCZtZubf94Tz+wplbmRzdHJlYW0KZW5kb2JqCjExIDAgb2JqCjI2MTIKZW5kb2JqCjcgMCBvYmoKWyAvSUNDQmFzZWQgMTAgMCBSIF0KZW5kb2JqCjMgMCBvYmoKPDwgL1R5cGUgL1BhZ2VzIC9NZWRpYUJveCBbMCAwIDYxMiA3OTJdIC9Db3VudCAxIC9LaWRzIFsgMiAwIFIgXSA+PgplbmRvYmoKMTIgMCBvYmoKPDwgL1R5cGUgL0NhdGFsb2cgL1BhZ2VzIDMgMCBSID4+CmVuZG9iago5IDAgb2JqCjw8IC9UeXBlIC9Gb250IC9TdWJ0eXBlIC9UcnVlVHlwZSAvQmFzZUZvbnQgL0xVS0xFUitDYWxpYnJpIC9Gb250RGVzY3JpcHRvcgoxMyAwIFIgL1RvVW5pY29kZSAxNCAwIFIgL0ZpcnN0Q2hhciAzMyAvTGFzdENoYXIgMzYgL1dpZHRocyBbIDQ4NyA0ODggNDU5CjIyNiBdID4+CmVuZG9iagoxNCAwIG9iago8PCAvTGVuZ3RoIDE1IDAgUiAvRmlsdGVyIC9GbGF0ZURlY29kZSA+PgpzdHJlYW0KeAFdUEFqwzAQvOsVe0wPQbLjHApCUFICPiQtdfsAW1obQS0JWT74910paQo9zGFmd0aj5af2tXU2AX+PXneYYLTORFz8GjXCgJN1rKrBWJ3urGh67gPjZO62JeHcutGDlAyAf5BlSXGD3YvxAz5l7S0ajNZNsPs6dUXp1hC+cUaXQDClwOBIcZc+XPsZgRfrvjU0t2nbk+tv43MLCNSIHNWtkvYGl9BrjL2bkEkhlDyfFUNn/o2am2EY75t1pWSGEMdGMVnXRAlCNMdMD0QJND1k2hAlCCGeS/hvTH4n3+PRX68xUvVytPKr3NY6fNw1+JDbFfwA+iZ5PAplbmRzdHJlYW0KZW5kb2JqCjE1IDAgb2JqCjI1MAplbmRvYmoKMTMgMCBvYmoKPDwgL1R5cGUgL0ZvbnREZXNjcmlwdG9yIC9Gb250TmFtZSAvTFVLTEVSK0NhbGlicmkgL0ZsYWdzIDQgL0ZvbnRCQm94IFstNTAzIC0zMDcgMTI0MCAxMDI2XQovSXRhbGljQW5nbGUgMCAvQXNjZW50IDk1MiAvRGVzY2VudCAtMjY5IC9DYXBIZWlnaHQgODQ2IC9TdGVtViAwIC9YSGVpZ2h0CjYzNSAvTWF4V2lkdGggMTMyOCAvRm9udEZpbGUyIDE2IDAgUiA+PgplbmRvYmoKMTYgMCBvYmoKPDwgL0xlbmd0aCAxNyAwIFIgL0xlbmd0aDEgMTA5NiAvRmlsdGVyIC9GbGF0ZURlY29kZSA+PgpzdHJlYW0KeAFdUk1sE0cUfruzP+N/748TJ7Gd7DrOD5QAXscp2A0qAYU0JKQJDVUhqhxnwQ620wS3DShqEaq49F/kwAnBnV4qVarEEQ4VQqrKBYn2XFUqvVTqxcamb3adCzvaee9738ybN9+8+tbHNlC4DgSgWC18BM7HVdAMXKpcvdjBtwH470p2Yc3F8BJttoSBDp9BO1iq1rc7+H20emWjuMd/hdhfLWx38sMfiAdqhartrhdGGLZT6UPFjU/srXLtErr1EguUa5dxrm1cu1axr6BXKrB51ba9dXu7frSGYMuu4q61MTfX3hwE4NAXuQEIw0OQgUd7EG52eAFZxkv8t/roL2sfhvL/QQ91yAd/7zxhzm9fP55uNlpfel7QLEIPZnA/3CffaT0H8N5tNhp3PS+cTB3SMaLAjv8VgPwF98kPME3+hBAy7pmoBUigIjZAwMGj+qwWgDqOnzidOwUiQPsKeSoGkZPhCMzBPG5XDMX59SAvy7qUNMf48eGhrGWlJ/nxzFDSDPJOLJOdmCRWOsETXOlGJnmGOfL05QfkTEviP0seW7bERG9ID0giH4uqB/Kp8NL5VH4sLhNZIiKVRyaOm7OVk+ZzWYlHuuIqpWq8KxJX5NbvYrDxrxhsTgmV5i6RcheODZLbXsoLkvRzItqzL2fMLIe0sODTwkoXlVXFP3LiQutmJMZyxCIRN1drjilyH1XawXu+AZBi1Rrm0LiSyVoGlhtxAsprLtkRvAHautU9OtrNX6QBKoo4tSXuRxrwCIIH/XmeowGvMK32qbR/WLgx3E/VPl3tU2h73ROOaWpvWG4fpkofq2D61T+kKBowg8DVSxjPuHq5wo5JHSw5BaHqTOmInpBIcerTeytvb5zLdfsE6qdBa2HznTdXpgbTi+VaadHKlb8/u//cXF6TBJ5IPtl38MTK0exCpje9tF5bX7K4y+e/Kaa7Bsxoqh8Vls2RZGJiwZqYzx22Js9unnn38+UDoZ5+zadENTWmeWLJePzQ8VR2Pp+23lraZNWHXjXIM9TP7FRvKHtvrhisP9hNmIDkmaPMLtWNnqip0/bunnLkC0e3R1pMoc071C+LouynwipVYprmPhX2Jocd63apBNjdp9+bPX1ycf9UoVJe3Sr/D1gQufwKZW5kc3RyZWFtCmVuZG9iagoxNyAwIG9iago4NTcKZW5kb2JqCjE4IDAgb2JqCihNYWMgT1MgWCAxMC4xMy42IFF1YXJ0eiBQREZDb250ZXh0KQplbmRvYmoKMTkgMCBvYmoKKEQ6MjAyMTAxMjUxNzI2MzRaMDAnMDAnKQplbmRvYmoKMSAwIG9iago8PCAvUHJvZHVjZXIgMTggMCBSIC9DcmVhdGlvbkRhdGUgMTkgMCBSIC9Nb2REYXRlIDE5IDAgUiA+PgplbmRvYmoKeHJlZgowIDIwCjAwMDAwMDAwMDAgNjU1MzUgZiAKMDAwMDAwNTE3OCAwMDAwMCBuIAowMDAwMDAwMjUyIDAwMDAwIG4gCjAwMDAwMDMyNDEgMDAwMDAgbiAKMDAwMDAwMDAyMiAwMDAwMCBuIAowMDAwMDAwMjMzIDAwMDAwIG4gCjAwMDAwMDAzNzIgMDAwMDAgbiAKMDAwMDAwMzIwNSAwMDAwMCBuIAowMDAwMDAwMDAwIDAwMDAwIG4gCjAwMDAwMDMzNzQgMDAwMDAgbiAKMDAwMDAwMDQ2OSAwMDAwMCBuIAowMDAwMDAzMTg0IDAwMDAwIG4gCjAwMDAwMDMzMjQgMDAwMDAgbiAKMDAwMDAwMzg5NCAwMDAwMCBuIAowMDAwMDAzNTQ4IDAwMDAwIG4gCjAwMDAwMDM4NzQgMDAwMDAgbiAKMDAwMDAwNDExNiAwMDAwMCBuIAowMDAwMDA1MDYzIDAwMDAwIG4gCjAwMDAwMDUwODMgMDAwMDAgbiAKMDAwMDAwNTEzNiAwMDAwMCBuIAp0cmFpbGVyCjw8IC9TaXplIDIwIC9Sb290IDEyIDAgUiAvSW5mbyAxIDAgUiAvSUQgWyA8ZDA5NmMzYzQxMDBlYzI2NTEyNjZlN2RkOTNhNDVjYTY+CjxkMDk2YzNjNDEwMGVjMjY1MTI2NmU3ZGQ5M2E0NWNhNj4gXSA+PgpzdGFydHhyZWYKNTI1MwolJUVPRgo="
        documento.nomeArquivo = "exemplo.pdf"
        Return documento
    End Function

    ''' <summary>
    ''' acoes is added to without being assigned first. This relies on ProgramaPlanoPluriAnualJson
    ''' creating that list itself; if it does not, Add throws NullReferenceException.
    ''' </summary>
    Private Function ProgramaPlanoPluriAnualPadrao() As ProgramaPlanoPluriAnualJson
        Dim programa As New ProgramaPlanoPluriAnualJson
        programa.acoes.Add(AcaoPlanoPluriAnualPadrao())
        programa.codigoPrograma = "12"
        programa.descricaoObjetivo = "1"
        programa.descricaoPrograma = "1"
        ' Both financing-source indicators are the lowercase string "s". No other value is tried
        ' here.
        programa.indicativoFonteFinanciamentoFiscal = "s"
        programa.indicativoFonteFinanciamentoSeguridadeSocial = "s"
        ' The programme's global value equals the single action's valorGlobalAcao, "1009.79", so
        ' the one action accounts for the whole programme value.
        programa.valorGlobalPrograma = "1009.79"
        Return programa
    End Function

    ''' <summary>
    ''' Every code is a short placeholder string. The amount follows the same dot-decimal string
    ''' format as the other fixtures.
    ''' </summary>
    Private Function FonteRecursoLOALeiOrcamentariaAnualPadrao() As FontesRecursoLOAJson
        Dim fonteRecurso As New FontesRecursoLOAJson
        fonteRecurso.anoOrcamento = "1"
        fonteRecurso.categoriaEconomica = "1"
        fonteRecurso.codigoUnidadeOrcamentaria = "1234"
        fonteRecurso.elemento = "1"
        fonteRecurso.especificacaoDestinacaoRecursos = "1"
        fonteRecurso.grupoDestinacaoRecursos = "1"
        fonteRecurso.grupoNaturezaDespesa = "1"
        fonteRecurso.idUso = "1"
        fonteRecurso.modalidadeAplicacao = "1"
        ' numeroProjetoAtividade "9" and codigoUnidadeOrcamentaria "1234" match
        ' ProjetoAtividadeLOALeiOrcamentariaAnualPadrao and
        ' UnidadeOrcamentariaLOALeiOrcamentariaAnualPadrao. Records built from these helpers
        ' therefore refer to each other consistently.
        fonteRecurso.numeroProjetoAtividade = "9"
        fonteRecurso.tipoAcao = "1"
        fonteRecurso.tipoDotacao = "1"
        fonteRecurso.valorOrcado = "1009.79"

        Return fonteRecurso
    End Function

    ''' <summary>
    ''' Revenue forecast record that reuses the "1234" unit code, so it lines up with the other
    ''' budget-unit fixtures.
    ''' </summary>
    Private Function PrevisaoReceitaLOALeiOrcamentariaAnualPadrao() As PrevisaReceitaJson
        Dim previsaoReceita As New PrevisaReceitaJson
        previsaoReceita.codigoEspecificacaoReceita = "1234"
        previsaoReceita.codigoUnidadeOrcamentaria = "1234"
        previsaoReceita.especificacaoDestinacaoRecursos = "1"
        previsaoReceita.grupoDestinacaoRecursos = "1"
        previsaoReceita.idUso = "1"
        previsaoReceita.tipoDeducaoReceita = "1"
        previsaoReceita.valorOrcado = "1009.79"

        Return previsaoReceita
    End Function

    ''' <summary>
    ''' As in the programme helper, metasFisicasAcoes must already exist when the DTO is
    ''' constructed, because Add is called on it directly.
    ''' </summary>
    Private Function AcaoPlanoPluriAnualPadrao() As AcaoPlanoPluriAnualJson
        Dim acao As New AcaoPlanoPluriAnualJson
        acao.codigoAcao = "12"
        acao.descricaoAcao = "1"
        acao.funcao = "12"
        acao.metasFisicasAcoes.Add(MetaFisicaAcaoPlanoPluriAnualPadrao)
        acao.subFuncao = "12"
        acao.tipoAcao = "1"
        acao.valorGlobalAcao = "1009.79"

        Return acao
    End Function

    ''' <summary>
    ''' The quantity is given with decimals, "1009.79", so the property holds fractional quantities
    ''' as text rather than whole numbers.
    ''' </summary>
    Private Function MetaFisicaAcaoPlanoPluriAnualPadrao() As MetaFisicaAcoesPlanoPluriAnualJson

        Dim metaFisica As New MetaFisicaAcoesPlanoPluriAnualJson
        metaFisica.descricaoUnidadeMedida = "1"
        metaFisica.quantidadeUnidadeMedida = "1009.79"

        Return metaFisica
    End Function


    ''' <summary>
    ''' Here tipoMeioComunicacao is the string "9". The fiscal-management publicity below sets the
    ''' same field as the Integer 9, because the two DTOs use different property types.
    ''' </summary>
    Private Function PublicidadePlanoPluriAnualPadrao() As PublicidadePlanoPluriAnualJson
        Dim publicidade As New PublicidadePlanoPluriAnualJson

        With publicidade
            .dataPublicacao = "2020-01-01"
            .nomeVeiculoComunicacao = "Exemplar Exemplo"
            .numeroSequencial = "1"
            .tipoMeioComunicacao = "9"
            .urlPublicidade = "http://exemplo.com.br"
        End With

        Return publicidade
    End Function

    ''' <summary>
    ''' The two tipo fields are Integer literals, and the communication channel goes in
    ''' descricaoVeiculoComunicacao rather than nomeVeiculoComunicacao.
    ''' </summary>
    Private Function PublicidadeGestaoFiscalPadrao() As PublicidadeGestaoFiscalJson
        Dim publicidade As New PublicidadeGestaoFiscalJson

        With publicidade
            .dataPublicacao = "2020-01-01"
            .descricaoVeiculoComunicacao = "Exemplo Exemplo"
            .tipoMeioComunicacao = 9
            .tipoRelatorioFiscal = 1
            .urlPublicidade = "http://exemplo.com.br"
        End With

        Return publicidade
    End Function

    ''' <summary>
    ''' Same values as the multi-year plan publicity, on the annual-budget publicity type.
    ''' </summary>
    Private Function PublicidadeLOALeiOrcamentariaAnualPadrao() As PublicidadeLOAJson
        Dim publicidade As New PublicidadeLOAJson

        With publicidade
            .dataPublicacao = "2020-01-01"
            .nomeVeiculoComunicacao = "Exemplar Exemplo"
            .numeroSequencial = "1"
            .tipoMeioComunicacao = "9"
            .urlPublicidade = "http://exemplo.com.br"
        End With

        Return publicidade
    End Function

    ''' <summary>
    ''' The management unit and the budget unit share the code "1234", as do the other fixtures that
    ''' reference a budget unit.
    ''' </summary>
    Private Function UnidadeOrcamentariaLOALeiOrcamentariaAnualPadrao() As UnidadesOrcamentariaLOAJson
        Dim unidadeOrcamentaria As New UnidadesOrcamentariaLOAJson

        With unidadeOrcamentaria
            .codigoUnidadeGestora = "1234"
            .codigoUnidadeOrcamentaria = "1234"
            .descricaoUnidadeOrcamentaria = "Nome da Unidade"
        End With

        Return unidadeOrcamentaria
    End Function

    ''' <summary>
    ''' funcao and subFuncao are "1" here, whereas the multi-year plan action uses "12". The
    ''' numeroProjetoAtividade "9" matches the fonte de recurso fixture.
    ''' </summary>
    Private Function ProjetoAtividadeLOALeiOrcamentariaAnualPadrao() As ProjetosAtividadeLOAJson
        Dim projetoAtividade As New ProjetosAtividadeLOAJson
        With projetoAtividade
            .descricaoObjetivoProjetoAtividade = "Exemplar Exemplo"
            .descricaoProjetoAtividade = "Exemplar Exemplo"
            .funcao = "1"
            .numeroProjetoAtividade = "9"
            .subFuncao = "1"
            .tipoAcao = "1"
        End With

        Return projetoAtividade

    End Function

    ''' <summary>
    ''' Adds one component and one publicity record to lists it does not create itself, then derives
    ''' the two counts from those lists. It relies on both lists existing once GestaoFiscalDTOJson
    ''' is constructed.
    ''' </summary>
    Private Function GestaoFiscalDTOPadrao() As GestaoFiscalDTOJson
        Dim gestaoFiscal As New GestaoFiscalDTOJson
        Dim componente As ComponenteFiscalJson = ComponenteFiscalPadrao()
        Dim publicidades As PublicidadeGestaoFiscalJson = PublicidadeGestaoFiscalPadrao()
        With gestaoFiscal
            .ano = "2022"
            .bimestre = "1"
            .componentesFiscais.Add(componente)
            .publicidades.Add(publicidades)
            ' The counts are read from the lists rather than typed in. After the single Add on
            ' each, Count is 1, so both fields become "1", and they stay correct if more records
            ' are added above.
            .quantidadeRegistrosComponenteFiscal = .componentesFiscais.Count.ToString
            .quantidadeRegistrosPublicidadeRelatorioFiscal = .publicidades.Count.ToString
        End With

        Return gestaoFiscal
    End Function


End Class
