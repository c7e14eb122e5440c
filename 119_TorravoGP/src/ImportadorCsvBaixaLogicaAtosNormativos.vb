' Turns the TCE normative-act rows held in AtosNormativosTCE into logical write-off records and
' saves them together with a TCE-to-GP mapping. GerarBaixaLogicaDados reads the GP act fields of
' each row and translates the TCE norm type to a numeric code through the TipoDocumentoAudesp
' dictionary, which CarregarTiposDocumentosAudesp fills. It then appends one 'N' record per row to
' the inherited BaixaLogicaDados list and advances the progress window. Gravar writes the mapping
' table first and then calls the inherited GravarBaixaLogica, so the dictionary must be loaded and
' the records generated before saving.
Imports Torravo.GP.Dominio

Public Class ImportadorCsvBaixaLogicaAtosNormativos
    Inherits ImportadorCsvBaixaLogicaBase

    ''' <summary>
    ''' Maps upper-case norm type names to numeric codes. The lookup in GerarBaixaLogicaDados
    ''' upper-cases the CSV value because the dictionary uses the default, case-sensitive string
    ''' comparer.
    ''' </summary>
    Public Property TipoDocumentoAudesp As New Dictionary(Of String, Integer)
    Private ReadOnly documentoLegalDao As New Global.GP.DAO.DocumentoLegalDAO(modComum.glbDatabaseEmpresaODBC)

    Public Property AtosNormativosTCE As New List(Of TceCsvAtosNormativos)

    Sub New(arquivo As String)
        MyBase.New(arquivo)
    End Sub

    Sub New()
    End Sub

    Private Sub GerarBaixaLogicaDados()

        Dim qtdRegistros = AtosNormativosTCE.Count
        Dim ano = _competencia.Year

        AtualizarValorMaximoSubProcessoJanelaProgresso(AtosNormativosTCE)
        Dim indice = 1
        For Each dt In AtosNormativosTCE
            AtualizarTextoSubProcessoJanelaProgresso(String.Format("Registro {0}/{1}: {2}/{3} - {4}", indice, qtdRegistros, dt.AnoDoAto, dt.NumeroDoAto, dt.TipoDeNorma))

            ' Throws KeyNotFoundException when the upper-cased type is not one of the loaded
            ' names, which also happens when the dictionary was never filled.
            Dim codigoTipoDocumentoAudesp = TipoDocumentoAudesp(dt.TipoDeNorma.ToUpper)

            ' Six semicolon-separated fields. A publication or vigência date equal to Nothing (the
            ' default date) becomes an empty field instead of a formatted minimum date.
            Dim conteudo = String.Join(";", dt.NumeroAtoLegalGP,
                                       dt.AnoAtoLegalGP,
                                       codigoTipoDocumentoAudesp,
                                       dt.DescricaoAtoLegalGP,
                                       If(dt.PublicacaoAtoLegalGP <> Nothing, dt.PublicacaoAtoLegalGP.ToString("dd/MM/yyyy"), ""),
                                       If(dt.VigenciaAtoLegalGP <> Nothing, dt.VigenciaAtoLegalGP.ToString("dd/MM/yyyy"), ""))


            ' The key joins year and number with no separator, so year 2020 and number 15 give
            ' "202015".
            Dim baixaLogicaDados As New Global.GP.Dominio.TceBaixaLogicaDados With {
                .DS_CHAVE = String.Format("{0}{1}", dt.AnoAtoLegalGP, dt.NumeroAtoLegalGP),
                .DS_CONTEUDO = conteudo,
                .TP_DADO = "N"c}

            Me.BaixaLogicaDados.Add(baixaLogicaDados)
            IncrementarSubProcessoJanelaProgresso()
            indice += 1


        Next dt

    End Sub

    ''' <summary>
    ''' Registers the fixed name-to-code table. A second call would throw ArgumentException, because
    ''' Dictionary.Add rejects existing keys.
    ''' </summary>
    Private Sub CarregarTiposDocumentosAudesp()

        AdicionarTipoDocumentoAudesp("CONSTITUIÇÃO ESTADUAL", 1)
        AdicionarTipoDocumentoAudesp("CONSTITUIÇÃO FEDERAL", 2)
        AdicionarTipoDocumentoAudesp("DECRETO", 3)
        AdicionarTipoDocumentoAudesp("EMENDA CONSTITUCIONAL ESTADUAL", 4)
        AdicionarTipoDocumentoAudesp("INSTRUÇÕES", 5)
        AdicionarTipoDocumentoAudesp("LEI", 6)
        AdicionarTipoDocumentoAudesp("LEI COMPLEMENTAR", 7)
        AdicionarTipoDocumentoAudesp("PORTARIA", 8)
        AdicionarTipoDocumentoAudesp("REGIME INTERNO", 9)
        AdicionarTipoDocumentoAudesp("DECRETO LEI", 10)
        AdicionarTipoDocumentoAudesp("ATOS DA MESA", 11)
        AdicionarTipoDocumentoAudesp("LEI ORGÂNICA", 12)
        AdicionarTipoDocumentoAudesp("ESTATUTO", 13)
        AdicionarTipoDocumentoAudesp("EMENDA CONSTITUCIONAL FEDERAL", 14)
        AdicionarTipoDocumentoAudesp("RESOLUÇÃO", 15)
        AdicionarTipoDocumentoAudesp("MEDIDA PROVISÓRIA", 16)
        AdicionarTipoDocumentoAudesp("ACORDO COLETIVO DE TRABALHO (EMPRESAS)", 17)
        AdicionarTipoDocumentoAudesp("CONVENÇÃO", 18)
        AdicionarTipoDocumentoAudesp("ORDEM DE SERVIÇO", 19)
        AdicionarTipoDocumentoAudesp("CONVÊNIO", 20)
        AdicionarTipoDocumentoAudesp("PARECER", 21)
        AdicionarTipoDocumentoAudesp("ATA DE ASSEMBLEIA", 22)
        AdicionarTipoDocumentoAudesp("OUTROS", 23)

    End Sub

    Private Sub AdicionarTipoDocumentoAudesp(chave As String, valor As Integer)
        TipoDocumentoAudesp.Add(chave, valor)
    End Sub

    ''' <summary>
    ''' Writes the mapping rows first and then the records accumulated in BaixaLogicaDados.
    ''' </summary>
    Public Overrides Sub Gravar()
        GravarDePara()
        GravarBaixaLogica()
    End Sub

    Private Sub GravarDePara()
        Dim dao As New Global.GP.DAO.TceSpImportacaoCsvDocumentoLegalDAO(modComum.glbDatabaseEmpresaODBC)
        Dim list As New List(Of Global.GP.Dominio.TceSpImportacaoCsvDocumentoLegal)

        ' One mapping row per CSV row, pairing the TCE number, year, type and dates with the GP
        ' company, number, year and dates chosen for it.
        list.AddRange(AtosNormativosTCE.Select(Function(x) New Global.GP.Dominio.TceSpImportacaoCsvDocumentoLegal With {
                                                   .NumeroTce = x.NumeroDoAto,
                                                   .AnoTce = x.AnoDoAto,
                                                   .NomeTce = x.TipoDeNorma,
                                                   .PublicacaoTce = x.DataDePublicacao,
                                                   .VigenciaTce = x.DataDeVigencia,
                                                   .EmpresaGp = x.EmpresaAtoLegalGP,
                                                   .NumeroGp = x.NumeroAtoLegalGP,
                                                   .AnoGp = x.AnoAtoLegalGP,
                                                   .PublicacaoGp = x.PublicacaoAtoLegalGP,
                                                   .VigenciaGp = x.VigenciaAtoLegalGP
                                                   }))

        dao.IncluirLista(list, "TCSPImportacaoCsvDocumentosLegais")
    End Sub
End Class
