' Builds the settings for a generic lookup grid from a numeric table code and, unless told only to
' prepare them, opens that lookup. funConsultaTabela works entirely through module-level globals:
' each branch fills some or all of glbTituloConsulta, glbNomeTabela, glbCampo, glbNomeColunas,
' glbTamanhoColunas, glbRetorno and glbSQL, and the end of the function hands glbSQL to
' supConsultaTabela2. Many branches also read globals the caller sets beforehand, such as
' glbInTipoConsultaFornecedor, glbCdCategoria, glbParametro, glbCondicaoSQL and the year globals.
' Some branches clear those inputs after use so they apply to one call only. Any global a branch
' does not assign keeps its value from the previous lookup or from whatever the caller placed
' there.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUSTR
Imports SULibrary.modSUFORMS
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Public Module modXLIB

    ''' <summary>
    ''' Maps parTabela to one lookup definition. Only code 53 reads parParametro, passing it through
    ''' Val to choose an access rule. With parSomenteMontaDados True the globals are filled but the
    ''' width change and the supConsultaTabela2 call are skipped, so a caller can inspect or adjust
    ''' them. No return value is ever assigned, so the result of the function is Nothing and callers
    ''' must work through the globals.
    ''' </summary>
    Public Function funConsultaTabela(ByVal parTabela As Short, Optional ByVal parParametro As String = "", Optional ByVal parSomenteMontaDados As Boolean = False)

        ' Becomes the first argument of supConsultaTabela2. It stays empty except in the Oracle
        ' branches that search by document number (codes 1 and 54, option 2), which set it to
        ' SOMENTEPADRAO.
        Dim vCdSinCarac As String = ""
        ' Copies glbDataBaseODBC.Connect into the shared glbConnect on every call, before any
        ' branch runs and whatever the code.
        glbConnect = glbDataBaseODBC.Connect
        Dim MiscControles As Short = CShort(glbPlataforma)
        ' Requests the fixed form width applied at the end. Branches set it to -1, and any nonzero
        ' value resizes frmConsultaTabela to 8000. Codes 12, 84 and 85 size the form themselves
        ' and leave this at 0, so code 12, for example, keeps its 9300.
        Dim vInTela As Short = 0

        ' The order of the cases does not matter because each value appears once. An unlisted
        ' code, or one of the empty cases near the end, assigns nothing and reaches the final call
        ' with the previous globals unchanged.
        Select Case parTabela

          Case 1
            glbTituloConsulta = "Fornecedor"
            glbNomeTabela = ""
            glbRetorno = "cdFornecedor"
            glbTamanhoColunas = ""

            ' glbInTipoConsultaFornecedor picks the searched column: 0 searches nmFantasia, 1
            ' searches nmFornecedor and 2 searches the document-number expression. Any other value
            ' assigns no glbCampo, glbNomeColunas or glbSQL, so the previous ones stay in effect.
            Select Case glbInTipoConsultaFornecedor

              Case 0
                glbCampo = "cdFornecedor nmFantasia "
                glbNomeColunas = "[Código] [Nome Fantasia]"
                ' The '@' after the searched column is left in the SQL text exactly as written.
                ' This function never replaces it, so the filter is completed by whatever consumes
                ' glbSQL, and the same holds for every query here that contains '@'.
                glbSQL = "Select cdFornecedor, nmFantasia FROM Fornecedor WHERE nmFantasia @ ORDER BY Fornecedor.nmFantasia"

              Case 1
                glbCampo = "cdFornecedor nmFornecedor "
                glbNomeColunas = "[Código] [Razão Social]"
                glbSQL = "Select cdFornecedor, nmFornecedor FROM Fornecedor WHERE nmFornecedor @ ORDER BY Fornecedor.nmFornecedor"

              Case 2
                glbTamanhoColunas = "11 42 23"
                ' The '@' prefix in glbCampo sits on numCGCCPF, the third column, which the width
                ' string "11 42 23" makes room for.
                glbCampo = "cdFornecedor nmFornecedor @numCGCCPF "
                glbNomeColunas = "[Código] [Nome Fantasia] [CNPJ/CPF/Doc. Estrangeiro]"

                ' On Oracle a CASE expression is used: for inPessoaFisicaJuridica below 3,
                ' nrCGCCPF is cast to bigint and then to varchar(14), so the text holds an integer
                ' form; otherwise nrDocumentoEstrangeiro is used. The expression is repeated in
                ' WHERE and ORDER BY because a select-list alias cannot be referenced in WHERE.
                ' Other platforms instead use CStr with In (1,2) in the select, filter on
                ' CStr(nrCGCCPF) alone and order by nmFornecedor.
                If glbPlataforma = enuPlataforma.ORACLE Then
                  vCdSinCarac = "SOMENTEPADRAO"
                  glbSQL = "Select cdFornecedor, nmFornecedor,"
                  glbSQL = glbSQL & " Case When inPessoaFisicaJuridica < 3"
                  glbSQL = glbSQL & " Then cast(cast(nrCGCCPF As bigint) As varchar(14))"
                  glbSQL = glbSQL & " Else nrDocumentoEstrangeiro End As numCGCCPF"
                  glbSQL = glbSQL & " FROM Fornecedor WHERE"
                  glbSQL = glbSQL & " Case When inPessoaFisicaJuridica < 3"
                  glbSQL = glbSQL & " Then cast(cast(nrCGCCPF As bigint) As varchar(14))"
                  glbSQL = glbSQL & " Else nrDocumentoEstrangeiro End @"
                  glbSQL = glbSQL & " Order by"
                  glbSQL = glbSQL & " Case When inPessoaFisicaJuridica < 3"
                  glbSQL = glbSQL & " Then cast(cast(nrCGCCPF As bigint) As varchar(14))"
                  glbSQL = glbSQL & " Else nrDocumentoEstrangeiro End "
                Else
                  'TORRAVO - não mandar o nrCPFCGC como varchar
                  glbSQL = "Select cdFornecedor, nmFornecedor, (Case When inPessoaFisicaJuridica In (1,2) Then CStr(nrCGCCPF) Else nrDocumentoEstrangeiro End) As numCGCCPF FROM Fornecedor WHERE CStr(nrCGCCPF) @ ORDER BY Fornecedor.nmFornecedor"
                End If

            End Select

            ' Marks the supplier lookup for the fixed 8000 width, whichever search option ran.
            vInTela = -1

          Case 66
            glbTituloConsulta = "Tipo de Arquivo"
            glbNomeTabela = "TipoArquivo"
            glbCampo = "cdArquivo @dsArquivo dsExtensao"
            glbRetorno = "cdArquivo"
            ' Fills both glbNomeTabela and glbSQL, and the query has no '@', so the full
            ' TipoArquivo list comes back ordered by description.
            glbSQL = "Select cdArquivo, dsArquivo, dsExtensao FROM TipoArquivo order by dsArquivo"
            glbNomeColunas = "[Código] [Descrição] [Extensão]"
            glbTamanhoColunas = "10 40 10"

          Case 54
            glbTituloConsulta = "Fornecedor"
            glbNomeTabela = ""
            glbRetorno = "cdFornecedor"
            glbTamanhoColunas = ""

            Select Case glbInTipoConsultaFornecedor

              Case 0
                glbCampo = "cdFornecedor nmFantasia "
                glbNomeColunas = "[Código] [Nome Fantasia]"
                ' Same as code 1 but joined to CategoriaFornecedor and limited to glbCdCategoria.
                ' The category value is concatenated into the text as is, so when glbCdCategoria
                ' is 0 only category 0 matches.
                glbSQL = "Select Fornecedor.cdFornecedor, nmFantasia FROM Fornecedor, CategoriaFornecedor"
                glbSQL = glbSQL & " WHERE CategoriaFornecedor.cdFornecedor = Fornecedor.cdFornecedor"
                glbSQL = glbSQL & " And CategoriaFornecedor.cdCategoria=" & glbCdCategoria
                glbSQL = glbSQL & " And nmFantasia @ ORDER BY Fornecedor.nmFantasia"
              Case 1
                glbCampo = "cdFornecedor nmFornecedor "
                glbNomeColunas = "[Código] [Razão Social]"
                glbSQL = "Select Fornecedor.cdFornecedor, nmFornecedor FROM Fornecedor, CategoriaFornecedor"
                glbSQL = glbSQL & " WHERE CategoriaFornecedor.cdFornecedor = Fornecedor.cdFornecedor"
                glbSQL = glbSQL & " And CategoriaFornecedor.cdCategoria=" & glbCdCategoria
                glbSQL = glbSQL & " And nmFornecedor @ ORDER BY Fornecedor.nmFornecedor"
              Case 2
                glbTamanhoColunas = "11 42 23"
                glbCampo = "cdFornecedor nmFornecedor @numCGCCPF "
                glbNomeColunas = "[Código] [Nome Fantasia] [CNPJ/CPF/Doc. Estrangeiro]"
                ' Only Oracle gets a query for option 2 in this branch. On other platforms glbSQL
                ' keeps whatever it held when the function was called.
                If glbPlataforma = enuPlataforma.ORACLE Then
                  vCdSinCarac = "SOMENTEPADRAO"
                  glbSQL = "Select Fornecedor.cdFornecedor, nmFornecedor,"
                  glbSQL = glbSQL & " Case When inPessoaFisicaJuridica < 3"
                  glbSQL = glbSQL & " Then cast(cast(nrCGCCPF As bigint) As varchar(14))"
                  glbSQL = glbSQL & " Else nrDocumentoEstrangeiro End As numCGCCPF"
                  glbSQL = glbSQL & " FROM Fornecedor, CategoriaFornecedor WHERE"
                  glbSQL = glbSQL & " Case When inPessoaFisicaJuridica < 3"
                  glbSQL = glbSQL & " Then cast(cast(nrCGCCPF As bigint) As varchar(14))"
                  ' Here the '@' sits in front of the join conditions, so the text that follows it
                  ' starts with And.
                  glbSQL = glbSQL & " Else nrDocumentoEstrangeiro End @"
                  glbSQL = glbSQL & " And CategoriaFornecedor.cdFornecedor = Fornecedor.cdFornecedor"
                  glbSQL = glbSQL & " And CategoriaFornecedor.cdCategoria=" & glbCdCategoria
                  glbSQL = glbSQL & " Order by"
                  glbSQL = glbSQL & " Case When inPessoaFisicaJuridica < 3"
                  glbSQL = glbSQL & " Then cast(cast(nrCGCCPF As bigint) As varchar(14))"
                  glbSQL = glbSQL & " Else nrDocumentoEstrangeiro End "
                End If
                ' Reset only after option 2. Options 0 and 1 leave glbCdCategoria as it was, so a
                ' later call reuses that category unless the caller sets it again.
                glbCdCategoria = 0
            End Select
            vInTela = -1

          ' glbSQL is not assigned in this branch, nor in codes 13, 14, 15 and 17. The query that
          ' reaches supConsultaTabela2 is therefore whatever glbSQL held on entry.
          Case 2
            glbTituloConsulta = "Unidade da Federação"
            glbNomeTabela = "UnidadeFederacao"
            glbCampo = "cdPais cdUF sgUF @nmUF"
            glbNomeColunas = "[Pais] [Código] [Sigla] [Descrição]"
            glbTamanhoColunas = "6 6 5 40 "
            glbRetorno = "cdPais cdUF nmUF"

          Case 3
            glbTituloConsulta = "Motivo da Movimentação"
            glbNomeTabela = ""
            glbCampo = "cdMotivo dsMotivo"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "cdMotivo"
            glbSQL = "Select * FROM Motivo ORDER BY dsMotivo"

          Case 46
            glbTituloConsulta = "Inventário"
            glbNomeTabela = ""
            glbCampo = "cdInventario cdAlmoxarifado dtInicio dtFim"
            glbNomeColunas = "[Inventário] [Almoxarifado] [Data Início] [Data Fim]"
            glbTamanhoColunas = ""
            glbRetorno = "cdInventario"
            glbSQL = "Select * FROM Inventario ORDER BY cdInventario"

          ' Codes 4, 37 and 38 read the same three columns from Classificacao, Classificacao_Bens
          ' and Classificacao_Obras respectively and return cdClassificacao. Codes 6, 39 and 40
          ' read the same tables but return cdClasseReduzido.
          Case 4
            glbTituloConsulta = "Classificação"
            glbNomeTabela = ""
            glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "10 9 80"
            glbRetorno = "cdClassificacao"
            glbSQL = "Select cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao WHERE dsClassificacao @ ORDER BY cdClassificacao"
            vInTela = -1

          Case 37
            glbTituloConsulta = "Classificação (Bens Patrimoniais)"
            glbNomeTabela = ""
            glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "15 9 50"
            glbRetorno = "cdClassificacao"
            glbSQL = "Select cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao_Bens WHERE dsClassificacao @ ORDER BY cdClassificacao"
            vInTela = -1

          Case 38
            glbTituloConsulta = "Classificação (Obra e Serviços)"
            glbNomeTabela = ""
            glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "15 9 50"
            glbRetorno = "cdClassificacao"
            glbSQL = "Select cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao_Obras WHERE dsClassificacao @ ORDER BY cdClassificacao"
            vInTela = -1

          Case 5
            glbTituloConsulta = "Órgão Requisitante"
            glbNomeTabela = ""
            glbCampo = "cdLocalizacao cdLocalReduzido dsLocalizacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "15 9 50"
            glbRetorno = "cdLocalizacao"
            glbSQL = "Select cdLocalizacao, cdLocalReduzido, dsLocalizacao FROM Localizacao"

            ' With glbInControlaOrgaoAno on, rows are limited by year. Codes 5 and 7 use
            ' glbdtAnoCorrente, codes 52 and 53 use glbParametro, and codes 74 and 77 use the
            ' range from glbdtAnoMovtoIni to glbdtAnoMovtoFim. Each year value is concatenated
            ' unquoted into the text.
            If glbInControlaOrgaoAno Then
              glbSQL = glbSQL & " WHERE dtAno = " & glbdtAnoCorrente & " And dsLocalizacao @ ORDER BY cdLocalizacao"
            Else
              glbSQL = glbSQL & " WHERE dsLocalizacao @ ORDER BY cdLocalizacao"
            End If

            vInTela = -1

          Case 52
            glbTituloConsulta = "Órgão Requisitante"
            glbNomeTabela = ""
            glbCampo = "cdLocalizacao cdLocalReduzido dsLocalizacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "15 9 30"
            glbRetorno = "cdLocalizacao"
            glbSQL = "Select cdLocalizacao, cdLocalReduzido, dsLocalizacao FROM Localizacao"

            If glbInControlaOrgaoAno Then
              ' The year here comes from the global glbParametro, not from the parParametro
              ' argument, so the caller must set it before the call.
              glbSQL = glbSQL & " WHERE dtAno = " & glbParametro & " And dsLocalizacao @ ORDER BY cdLocalizacao"
            Else
              glbSQL = glbSQL & " WHERE dsLocalizacao @ ORDER BY cdLocalizacao"
            End If

          Case 74
            glbTituloConsulta = "Órgão Requisitante"
            glbNomeTabela = ""
            glbCampo = "cdLocalizacao cdLocalReduzido dsLocalizacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "15 9 30"
            glbRetorno = "cdLocalizacao"
            glbSQL = "Select cdLocalizacao, cdLocalReduzido, dsLocalizacao FROM Localizacao"

            If glbInControlaOrgaoAno Then
              ' BETWEEN includes both ends, so rows for the first and the last year of the range
              ' are both listed.
              glbSQL = glbSQL & " WHERE dtAno BETWEEN " & glbdtAnoMovtoIni & " And " & glbdtAnoMovtoFim
              glbSQL = glbSQL & " And dsLocalizacao @ ORDER BY cdLocalizacao"
            Else
              glbSQL = glbSQL & " WHERE dsLocalizacao @ ORDER BY cdLocalizacao"
            End If

          Case 77
            glbTituloConsulta = "Órgão Requisitante"
            glbNomeTabela = ""
            glbCampo = "cdLocalizacao cdLocalReduzido dsLocalizacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "15 9 30"
            ' Identical to code 74 except that the lookup returns cdLocalReduzido instead of
            ' cdLocalizacao.
            glbRetorno = "cdLocalReduzido"
            glbSQL = "Select cdLocalizacao, cdLocalReduzido, dsLocalizacao FROM Localizacao"

            If glbInControlaOrgaoAno Then
              glbSQL = glbSQL & " WHERE dtAno BETWEEN " & glbdtAnoMovtoIni & " And " & glbdtAnoMovtoFim
              glbSQL = glbSQL & " And dsLocalizacao @ ORDER BY cdLocalizacao"
            Else
              glbSQL = glbSQL & " WHERE dsLocalizacao @ ORDER BY cdLocalizacao"
            End If

          Case 6
            glbTituloConsulta = "Classificação (Código Reduzido)"
            glbNomeTabela = ""
            glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "15 9 50"
            glbRetorno = "cdClasseReduzido"
            glbSQL = "Select cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao"
            glbSQL = glbSQL & " WHERE dsClassificacao @ ORDER BY cdClassificacao"
            vInTela = -1

          Case 39
            glbTituloConsulta = "Classificação(Reduzido) - Bens Patrimoniais"
            glbNomeTabela = ""
            glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "15 9 50"
            glbRetorno = "cdClasseReduzido"
            glbSQL = "Select cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao_Bens WHERE dsClassificacao @ ORDER BY cdClassificacao"
            vInTela = -1

          Case 40
            glbTituloConsulta = "Classificação(Reduzido) - Obras e Serviços"
            glbNomeTabela = ""
            glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "15 9 50"
            glbRetorno = "cdClasseReduzido"
            glbSQL = "Select cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao_Obras WHERE dsClassificacao @ ORDER BY cdClassificacao"
            vInTela = -1

          Case 7
            glbTituloConsulta = "Órgão Requisitante (Código Reduzido)"
            glbNomeTabela = ""
            glbCampo = "cdLocalizacao cdLocalReduzido dsLocalizacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "15 9 50"
            glbRetorno = "cdLocalReduzido"
            glbSQL = "Select cdLocalizacao, cdLocalReduzido, dsLocalizacao"
            glbSQL = glbSQL & " FROM Localizacao"

            If glbInControlaOrgaoAno Then
              glbSQL = glbSQL & " WHERE dtAno = " & glbdtAnoCorrente & " And dsLocalizacao @ ORDER BY cdLocalizacao"
            Else
              ' Without year control this variant adds no WHERE clause. The SQL then contains no
              ' '@' and lists every Localizacao row.
              glbSQL = glbSQL & "  ORDER BY cdLocalizacao"
            End If
            vInTela = -1

          Case 53
            glbTituloConsulta = "Órgão Requisitante (Código Reduzido)"
            glbNomeTabela = ""
            glbCampo = "cdLocalizacao cdLocalReduzido dsLocalizacao"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "15 9 50"
            glbRetorno = "cdLocalReduzido"
            glbSQL = "Select cdLocalizacao, cdLocalReduzido, dsLocalizacao"
            glbSQL = glbSQL & " FROM Localizacao"

            If glbInControlaOrgaoAno Then
              ' The WHERE clause is left open, without ORDER BY, so the optional access filter
              ' below can be appended before the ordering is added last.
              glbSQL = glbSQL & " WHERE dtAno = " & glbParametro & " And dsLocalizacao @ "
            Else
              glbSQL = glbSQL & " WHERE dsLocalizacao @ "
            End If

            ' And binds tighter than Or, so the test reads: access control is on, and
            ' Val(parParametro) is either 0, or 1 without full query access, or 2 without full
            ' report access. Val of the default empty string is 0, so omitting the argument always
            ' restricts, and 3 never does. For example, "1" adds the In list only when
            ' funUsuarioXOrgaoInConsultaTotal(-1) is False. VB And and Or evaluate every operand,
            ' so both permission functions run whenever this line runs.
            If (glbInControlaUsuarioOrgao And (Val(parParametro) = 0 Or Val(parParametro) = 1 And funUsuarioXOrgaoInConsultaTotal(-1) = False Or Val(parParametro) = 2 And funUsuarioXOrgaoInRelatorioTotal(-1) = False)) Then
              ' The text from funUsuarioXOrgaoSQLF2(glbParametro) goes directly after In, so it
              ' has to form a parenthesised SQL list for the statement to parse.
              glbSQL = glbSQL & " And cdLocalReduzido In " & funUsuarioXOrgaoSQLF2(glbParametro)
            End If

            ' ORDER BY is appended last, after the year filter and any access filter, so both
            ' optional parts stay inside the WHERE clause.
            glbSQL = glbSQL & " ORDER BY cdLocalizacao"
            vInTela = -1

          Case 8
            glbTituloConsulta = "Categoria"
            glbNomeTabela = ""
            glbCampo = "cdCategoria dsCategoria"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "cdCategoria"
            glbSQL = "Select * FROM Categoria ORDER BY dsCategoria"

          Case 9
            glbTituloConsulta = "Unidade de Medida"
            glbNomeTabela = "UnidadeMedida"
            glbCampo = "cdUnidadeMedida sgUnidadeMedida dsUnidadeMedida"
            glbNomeColunas = "[Código] [Sigla] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "cdUnidadeMedida"
            glbSQL = "Select * FROM UnidadeMedida ORDER BY dsUnidadeMedida"

          Case 10
            glbTituloConsulta = "País"
            glbNomeTabela = ""
            glbCampo = "cdPais @nmPais sgPais"
            glbNomeColunas = "[Código] [Descrição] [Sigla]"
            glbTamanhoColunas = "6 40 5"
            glbRetorno = "cdPais nmPais"
            glbSQL = "Select * FROM Pais ORDER BY nmPais"


          Case 11
            glbTituloConsulta = "Tipo de Logradouro"
            glbNomeTabela = ""
            glbCampo = "cdTipoLogradouro @nmTipoLogradouro naTipoLogradouro"
            glbNomeColunas = "[Código] [Descrição] [Abreviatura]"
            glbTamanhoColunas = ""
            glbRetorno = "cdTipoLogradouro"
            glbSQL = "Select cdTipoLogradouro, nmTipoLogradouro, naTipoLogradouro FROM TipoLogradouro ORDER BY nmTipoLogradouro"

          Case 44
            glbTituloConsulta = "Produto"
            glbNomeTabela = ""
            glbCampo = "Tipo cdMaterial daMaterial"
            glbNomeColunas = "[Tipo Material] [Código] [Descrição]"
            ' Widths here use the bracketed form. Other branches use bare numbers or an empty
            ' string, and all of them are passed on unchanged.
            glbTamanhoColunas = "[20] [8] [30]"
            glbRetorno = "cdMaterial"

          Case 12
            glbTituloConsulta = "Material"
            glbNomeTabela = ""
            ' Lists only products with tpMaterial = 1, joined to their unit acronym. Codes 41 and
            ' 42 select tpMaterial 2 and 3 from Produto alone, without the unit join.
            glbCampo = "cdMaterial @daMaterial sgUnidadeMedida"
            glbNomeColunas = "[Código] [Descrição] [UN]"
            glbTamanhoColunas = "[8] [83] [4]"
            glbRetorno = "cdMaterial"
            glbSQL = "Select Produto.cdMaterial, Produto.daMaterial, UnidadeMedida.sgUnidadeMedida"
            glbSQL = glbSQL & " FROM Produto, UnidadeMedida"
            glbSQL = glbSQL & " WHERE Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida"
            glbSQL = glbSQL & " And tpMaterial = 1 "
            glbSQL = glbSQL & " And Produto.daMaterial @ ORDER BY Produto.daMaterial"
            ' The width is set on the form immediately, even when parSomenteMontaDados is True.
            ' vInTela stays 0 here, so the 8000 default does not overwrite it.
            CType(frmConsultaTabela, VB6Form).Width = 9300

          Case 51
            glbTituloConsulta = "Material"
            glbNomeTabela = ""
            ' Field names are bracketed here, unlike the space-separated lists elsewhere. No
            ' glbSQL is assigned, so the query comes from the value glbSQL held on entry.
            glbCampo = "[nrPedido] [TotalQtd] [cdMaterial] [Material] [dsUnidadeMedida]"
            glbNomeColunas = "[Pedido] [Qtd.Pedida] [Código] [Descrição] [Unidade]"
            glbTamanhoColunas = "[10] [10] [8] [500] [10]"
            glbRetorno = "cdMaterial"
            vInTela = -1

          Case 41
            glbTituloConsulta = "Bens Patrimoniais"
            glbNomeTabela = ""
            glbCampo = "cdMaterial daMaterial"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "cdMaterial"
            glbSQL = "Select cdMaterial, daMaterial FROM Produto "
            glbSQL = glbSQL & " WHERE tpMaterial = 2 "
            glbSQL = glbSQL & " And daMaterial @ ORDER BY daMaterial"

          Case 42
            glbTituloConsulta = "Obras e Serviços"
            glbNomeTabela = ""
            glbCampo = "cdMaterial daMaterial"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "cdMaterial"
            glbSQL = "Select cdMaterial, daMaterial FROM Produto "
            glbSQL = glbSQL & " WHERE tpMaterial = 3 "
            glbSQL = glbSQL & " And daMaterial @ ORDER BY daMaterial"

          Case 13
            glbTituloConsulta = "Bairro"
            glbNomeTabela = "Bairro"
            glbCampo = "cdPais cdUF cdMunicipio cdBairro @nmBairro"
            glbNomeColunas = "[País] [UF] [Munícipio] [Codigo] [Descrição]"
            glbTamanhoColunas = "6 4 9 8 30"
            glbRetorno = "cdPais cdUF cdMunicipio cdBairro"

          Case 14
            glbTituloConsulta = "Município"
            glbNomeTabela = "Municipio"
            glbCampo = "cdPais cdUF cdMunicipio @nmMunicipio"
            glbNomeColunas = "[País] [UF] [Código] [Descrição]"
            glbTamanhoColunas = "6 4 8 40"
            glbRetorno = "cdPais cdUF cdMunicipio"

          Case 15
            glbTituloConsulta = "Logradouro"
            glbNomeTabela = "Logradouro"
            glbCampo = "cdLogradouro @naLogradouro"
            glbRetorno = "cdLogradouro"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 55"

          Case 17
            glbTituloConsulta = "Posição Logradouro"
            glbNomeTabela = "PosicaoLogradouro"
            glbCampo = "nrSegmento @dsSegmento nmBairro cdCEP"
            glbNomeColunas = "[Segmento] [Descrição] [Bairro] [CEP]"
            glbRetorno = "nrSegmento"
            glbTamanhoColunas = "10 20 24 10"

          Case 999
            glbTituloConsulta = "Material X Vencimentos"
            glbNomeTabela = "MaterialVencimento"
            ' The quantity column carries a Format option built from glbMascaraQtdeMaterial with
            ' the VisualizacaoComPonto mask, placed after a semicolon inside its brackets. All
            ' four displayed columns are also listed in glbRetorno.
            glbCampo = "@[nrLote] [DATA_FABRICACAO] [dtValidade] [sldQuantidade;Format=" & glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto) & "]"
            glbNomeColunas = "[Lote] [Data de Fabricação] [Data de Validade] [Quantidade]"
            glbTamanhoColunas = "25 17 17 17"
            glbRetorno = "nrLote DATA_FABRICACAO dtValidade sldQuantidade"
            vInTela = -1

          ' Codes 18, 56 and 45 share the same table and columns. Code 18 queries with a
          ' description filter and returns the reduced code. Code 56 assigns no SQL. Code 45 lists
          ' every row by code and returns cdLocalFisico.
          Case 18
            glbTituloConsulta = "Local Físico"
            glbNomeTabela = "LocalFisico"
            glbCampo = "cdLocalFisico cdLocalFisicoReduzido dsLocalFisico"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "[14] [10] [30]"
            glbRetorno = "cdLocalFisicoReduzido"
            glbSQL = "Select * FROM LocalFisico WHERE dsLocalFisico @ ORDER BY cdLocalFisico"

          Case 56
            glbTituloConsulta = "Local Físico"
            glbNomeTabela = "LocalFisico"
            glbCampo = "cdLocalFisico cdLocalFisicoReduzido dsLocalFisico"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "[14] [10] [30]"
            glbRetorno = "cdLocalFisicoReduzido"

          Case 45
            glbTituloConsulta = "Local Físico"
            glbNomeTabela = "LocalFisico"
            glbCampo = "cdLocalFisico cdLocalFisicoReduzido dsLocalFisico"
            glbNomeColunas = "[Código] [Reduzido] [Descrição]"
            glbTamanhoColunas = "[14] [10] [30]"
            glbRetorno = "cdLocalFisico"
            glbSQL = "Select * FROM LocalFisico ORDER BY cdLocalFisico"

          Case 19
            glbTituloConsulta = "Projeto"
            glbNomeTabela = "Projeto"
            glbCampo = "cdProjeto dsProjeto"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "cdProjeto"
            glbSQL = "Select * FROM Projeto ORDER BY dsProjeto"

          Case 16
            glbTituloConsulta = "Almoxarifado"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado dsAlmoxarifado"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "cdAlmoxarifado"
            glbSQL = "Select * FROM Almoxarifado"
            ' Keeps only almoxarifados that PermissaoAlmoxarifado links to glbCdUsuario, whose
            ' value is concatenated into the subquery.
            glbSQL = glbSQL & " WHERE cdAlmoxarifado In"
            glbSQL = glbSQL & " (Select cdAlmoxarifado FROM PermissaoAlmoxarifado"
            glbSQL = glbSQL & " WHERE cdUsuario = " & glbCdUsuario & ")"
            ' glbCondicaoSQL is a string, so this comparison is alphabetical. For example, "0012"
            ' passes, "9990" and "9995" do not, and a longer text such as "10000" also passes
            ' because it sorts before "9990". The text is appended unchanged as the
            ' cdUnidadeGestora value.
            If glbCondicaoSQL <> "" And glbCondicaoSQL < "9990" Then
              glbSQL = glbSQL & " And cdUnidadeGestora = " & glbCondicaoSQL
            End If
            glbSQL = glbSQL & " ORDER BY dsAlmoxarifado "
            ' Cleared so the unit filter affects this call only. Codes 62, 80 and 78 clear it in
            ' the same way.
            glbCondicaoSQL = String.Empty

          Case 62
            glbTituloConsulta = "Almoxarifado"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado dsAlmoxarifado"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "cdAlmoxarifado"
            glbSQL = "Select * FROM Almoxarifado"
            glbSQL = glbSQL & " WHERE cdAlmoxarifado In"
            glbSQL = glbSQL & " (Select cdAlmoxarifado FROM PermissaoAlmoxarifado"
            glbSQL = glbSQL & " WHERE cdUsuario = " & glbCdUsuario & ")"
            ' Also drops almoxarifados whose inTransferencia holds a nonzero value. A NULL value
            ' is kept, just like 0.
            glbSQL = glbSQL & " And (inTransferencia Is NULL Or inTransferencia = 0)"
            If glbCondicaoSQL <> "" And glbCondicaoSQL < "9990" Then
              glbSQL = glbSQL & " And cdUnidadeGestora = " & glbCondicaoSQL
            End If
            glbSQL = glbSQL & " ORDER BY dsAlmoxarifado "
            glbCondicaoSQL = String.Empty


          Case 80
            glbTituloConsulta = "Almoxarifado"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado dsAlmoxarifado"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "cdAlmoxarifado"
            glbSQL = "Select * FROM Almoxarifado"
            ' There is no PermissaoAlmoxarifado filter here, so every almoxarifado not marked for
            ' transfer is listed, whoever the user is.
            glbSQL = glbSQL & " WHERE (inTransferencia Is NULL Or inTransferencia = 0)"
            If glbCondicaoSQL <> "" And glbCondicaoSQL < "9990" Then
              glbSQL = glbSQL & " And cdUnidadeGestora = " & glbCondicaoSQL
            End If
            glbSQL = glbSQL & " ORDER BY dsAlmoxarifado "
            glbCondicaoSQL = String.Empty

          ' This branch and most of the document lookups that follow (including 20 to 34, 43, 57,
          ' 61, 69 to 83 and 79) set only display data. The query they show is whatever glbSQL
          ' held on entry.
          Case 20
            glbTituloConsulta = "Requisições por Almoxarifado"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado nrRequisicao dtRequisicao dtMovimento"
            glbNomeColunas = "[Almoxarifado] [Requisição] [Data Requisição] [Data Do Movimento]"
            glbTamanhoColunas = "15 15 15 15"
            glbRetorno = "nrRequisicao"

          Case 73
            glbTituloConsulta = "Requisições Pendentes por Almoxarifado"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado nrDocumento dtRequisicao dtMovimento"
            glbNomeColunas = "[Almoxarifado] [Requisicao] [Data Requisição] [Data Movimento]"
            glbTamanhoColunas = "15 15 15 15"
            glbRetorno = "nrDocumento"

          Case 71
            glbTituloConsulta = "Requisições Entregues por Almoxarifado"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado nrDocumento dtRequisicao dtMovimento"
            glbNomeColunas = "[Almoxarifado] [Requisicao] [Data Requisição] [Data Movimento]"
            glbTamanhoColunas = "15 15 15 15"
            glbRetorno = "nrDocumento"

          Case 21
            glbTituloConsulta = "Acerto de Saldo por Almoxarifado"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado nrDocumento cdMaterial dtMovimento"
            glbNomeColunas = "[Almoxarifado] [Autorização] [Código Material] [Data Movimento]"
            glbTamanhoColunas = "6 20 17 17"
            glbRetorno = "nrDocumento"

          Case 23
            glbTituloConsulta = "Devolução de Requisições"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado nrDocumento dtEmissao dtMovimento"
            glbNomeColunas = "[Almoxarifado] [Devolução] [Data Devolução] [Data Movimento]"
            glbTamanhoColunas = ""
            glbRetorno = "nrDocumento"

          Case 25
            glbTituloConsulta = "Devolução de Notas Fiscais"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado nrDocumento dtEmissao dtMovimento"
            glbNomeColunas = "[Almoxarifado] [Devolução] [Data Devolução] [Data Movimento]"
            glbTamanhoColunas = ""
            glbRetorno = "nrDocumento"

          Case 26
            glbTituloConsulta = "Consulta de Notas Fiscais"
            glbNomeTabela = ""
            glbCampo = "nrNota nrSerie nmFantasia dtEmissao "
            glbNomeColunas = "[Número] [Série] [Fornecedor] [Data da Emissão]"
            glbTamanhoColunas = "15 7 35 13"
            glbRetorno = "nrNota nrSerie"

          Case 27
            glbTituloConsulta = "Consulta de Pedidos"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado nrPedido dtPedido dtAnoPesquisa nrPesquisa"
            glbNomeColunas = "[Almoxarifado] [Número] [Data Emissão] [Ano Pesq.] [Pesquisa]"
            glbTamanhoColunas = "15 16 13 10 10"
            glbRetorno = "nrPedido"

          Case 28
            glbTituloConsulta = "Tipos de Formulários"
            glbNomeTabela = "ParametroRelatorioVariavel"
            glbCampo = "[cdRelatorio] [nmRelatorio]"
            glbTamanhoColunas = "10 35"
            glbNomeColunas = "[Código] [Relatório]"
            glbRetorno = "cdRelatorio"

          Case 29
            glbTituloConsulta = "Recibo de Entrega por Almoxarifado"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado NrRecibo dtRecibo dtMovimento"
            glbNomeColunas = "[Almoxarifado] [Recibo] [Data Recibo] [Data Movimento]"
            glbTamanhoColunas = ""
            glbRetorno = "NrRecibo"

          Case 30
            glbTituloConsulta = "Consulta de Pedidos"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado Aplicacao nrPedido DtPedido "
            glbNomeColunas = "[Almoxarifado] [Tipo Produto] [Número] [Data Emissão] "
            glbTamanhoColunas = "[10] [25] [10] [10]"
            glbRetorno = "cdAlmoxarifado nrPedido"

          Case 31
            glbTituloConsulta = "Requisições por Almoxarifado"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado Aplicacao NrRequisicao dtRequisicao dtMovimento"
            glbNomeColunas = "[Almoxarifado] [Tipo Produto] [Requisição] [Data Requisição] [Data Movimento]"
            glbTamanhoColunas = "[10] [25] [10] [13] [15]"
            glbRetorno = "cdAlmoxarifado NrRequisicao"

          Case 32
            glbTituloConsulta = "Consulta de Notas Fiscais"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado cdFornecedor nrNota nrSerie dtEmissao "
            glbNomeColunas = "[Almoxarifado] [Fornecedor] [Nota] [Série] [Data da Emissão]"
            glbTamanhoColunas = "[10] [10] [12] [08] [12]"
            glbRetorno = "cdAlmoxarifado cdFornecedor nrNota nrSerie"

          Case 57
            glbTituloConsulta = "Consulta de Empenhos"
            glbNomeTabela = ""
            glbCampo = "nrEmpenho"
            glbNomeColunas = "[Empenho]"
            glbTamanhoColunas = ""
            glbRetorno = "nrEmpenho"

          Case 34
            glbTituloConsulta = "Transferência de Material"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado nrDocumento dtEmissao dtMovimento cdAlmoxarifadoDestino"
            glbNomeColunas = "[Almoxarifado] [Devolução] [Data Devolução] [Data Movimento] [Almoxarifado Destino]"
            glbTamanhoColunas = ""
            glbRetorno = "nrDocumento"

          Case 35
            glbTituloConsulta = "Layout de Exportação"
            glbNomeTabela = ""
            glbCampo = "cdLayout nmLayout"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "8 40"
            glbRetorno = "cdLayout"
            ' Codes 35 and 36 both read EXP_Layout and differ only in whether inLayoutExportacao
            ' or inLayoutImportacao must equal 'S'.
            glbSQL = "Select * FROM EXP_Layout WHERE inLayoutExportacao = 'S' ORDER BY nmLayout"

          Case 36
            glbTituloConsulta = "Layout de Importação"
            glbNomeTabela = ""
            glbCampo = "cdLayout nmLayout"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "8 40"
            glbRetorno = "cdLayout"
            glbSQL = "SELECT * FROM EXP_Layout WHERE inLayoutImportacao = 'S' ORDER BY nmLayout"

          Case 43
            glbTituloConsulta = "Entradas"
            glbNomeTabela = ""
            glbCampo = "Aplicacao nrEntrada dtEntrada dtMovimento"
            glbNomeColunas = "[Tipo Produto] [Entrada] [Data Entrada] [Data Movimento]"
            glbTamanhoColunas = "17 13 15 15"
            glbRetorno = "nrEntrada"

          Case 48
            ' The title is built with String.Format around a fixed suffix in parentheses. Code 47
            ' builds its title the same way.
            glbTituloConsulta = String.Format("Tanque de Combustível ({0})", "GARMETIX AF")
            glbNomeTabela = ""
            ' Capacity and remaining balance are both formatted with the same quantity mask. The
            ' '@' prefix goes on the description column.
            glbCampo = "[CdTqCombustivel] @[DsTqCombustivel] [QtCapacidade;Format=" & glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto) & "] [QtSaldoRestante;Format=" & glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoComPonto) & "]"
            glbNomeColunas = "[Código] [Descrição] [Capacidade] [Saldo Atual]"
            glbTamanhoColunas = ""
            glbRetorno = "CdTqCombustivel"
            glbSQL = "SELECT CdTqCombustivel, DsTqCombustivel, QtCapacidade, QtSaldoRestante "
            glbSQL = glbSQL & " FROM TanqueCombustivel "
            glbSQL = glbSQL & " ORDER BY TanqueCombustivel.DsTqCombustivel"

          Case 47
            glbTituloConsulta = String.Format("Tipo de Material ({0})", "GARMETIX AF")
            glbNomeTabela = ""
            glbCampo = "cdTpMaterial nmTpMaterial"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "cdTpMaterial"
            glbSQL = "SELECT cdTpMaterial, nmTpMaterial FROM TipoMaterial WHERE nmTpMaterial @ ORDER BY TipoMaterial.nmTpMaterial"

          Case 61
            glbTituloConsulta = "Recebimento de Transferência"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifadoOrigem nrTransfEnvio cdAlmoxarifadoDestino nrTransfRecebimento"
            glbNomeColunas = "[Almoxarifado Origem] [Transferência] [Almoxarifado Destino] [Recebimento]"
            glbTamanhoColunas = "18 15 17 15"
            glbRetorno = "nrTransfRecebimento"

          ' Neither this branch nor code 64 assigns glbTamanhoColunas, so the width string from
          ' the previous lookup stays in effect.
          Case 63
            glbTituloConsulta = "Usuários"
            glbNomeTabela = "Usuario"
            glbCampo = "CdUsuario NmUsuario NmCompletoUsuario"
            glbRetorno = "CdUsuario"
            glbSQL = "SELECT * FROM Usuario ORDER BY NmCompletoUsuario"
            glbNomeColunas = "[Código] [Nome Abreviado] [Nome Completo]"

          Case 64
            glbTituloConsulta = "Exercício Fiscal"
            glbNomeTabela = "Localizacao"
            glbCampo = "dtAno"
            glbRetorno = "dtAno"
            ' Grouping on the single dtAno column returns each distinct year found in Localizacao
            ' exactly once.
            glbSQL = "SELECT dtAno FROM Localizacao GROUP BY dtAno"
            glbNomeColunas = "[Ano do Exercício]"

          Case 65
            glbTituloConsulta = "Fabricante"
            glbNomeTabela = "Fabricante"
            glbCampo = "cdFabricante @dsFabricante nrCNPJ"
            glbRetorno = "cdFabricante"
            glbSQL = "SELECT * FROM Fabricante order by cdFabricante"
            glbNomeColunas = "[Código] [Descrição] [CNPJ/CPF/Doc. Estrangeiro]"
            glbTamanhoColunas = "7 44 23"

          Case 68
            glbTituloConsulta = "Classificação do Material"
            glbNomeTabela = ""
            glbCampo = "cdClasseReduzido dsClassificacao"
            glbRetorno = "cdClasseReduzido"
            ' DISTINCT combined with the join lists only the classes that at least one Produto
            ' uses, one row per class.
            glbSQL = "SELECT Distinct Produto.cdClasseReduzido, Classificacao.dsClassificacao FROM Produto,classificacao"
            glbSQL = glbSQL & " where Produto.cdClasseReduzido=Classificacao.cdClasseReduzido order by Produto.cdClasseReduzido"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 40"

          Case 69
            glbTituloConsulta = "Número Solicitação"
            glbNomeTabela = ""
            glbCampo = "nrDocumento cdAlmoxarifadoDestino dsAlmoxarifado"
            glbRetorno = "nrDocumento"
            glbNomeColunas = "[Nº Solicitação] [Código] [Almoxarifado Solicitado]"
            glbTamanhoColunas = "20 6 40"

          Case 70
            glbTituloConsulta = "Número Solicitação"
            glbNomeTabela = ""
            glbCampo = "nrDocumento cdAlmoxarifado dsAlmoxarifado"
            glbRetorno = "nrDocumento cdAlmoxarifado"
            glbNomeColunas = "[Nº Solicitação] [Código] [Almoxarifado Destino]"
            glbTamanhoColunas = "20 6 40"

          ' Codes 70, 81, 82 and 83 set identical columns and return values and differ only in
          ' their titles. Any difference in the rows shown comes from the glbSQL supplied before
          ' the call.
          Case 81
            glbTituloConsulta = "Todas as Solicitações Pendentes de Transferência"
            glbNomeTabela = ""
            glbCampo = "nrDocumento cdAlmoxarifado dsAlmoxarifado"
            glbRetorno = "nrDocumento cdAlmoxarifado"
            glbNomeColunas = "[Nº Solicitação] [Código] [Almoxarifado Destino]"
            glbTamanhoColunas = "20 6 40"

          Case 83
            glbTituloConsulta = "Solicitações Parcialmente Pendente de Transferência"
            glbNomeTabela = ""
            glbCampo = "nrDocumento cdAlmoxarifado dsAlmoxarifado"
            glbRetorno = "nrDocumento cdAlmoxarifado"
            glbNomeColunas = "[Nº Solicitação] [Código] [Almoxarifado Destino]"
            glbTamanhoColunas = "20 6 40"

          Case 82
            glbTituloConsulta = "Solicitações Integralmente Pendente de Transferência"
            glbNomeTabela = ""
            glbCampo = "nrDocumento cdAlmoxarifado dsAlmoxarifado"
            glbRetorno = "nrDocumento cdAlmoxarifado"
            glbNomeColunas = "[Nº Solicitação] [Código] [Almoxarifado Destino]"
            glbTamanhoColunas = "20 6 40"

          Case 75
            glbTituloConsulta = "Número de Ordem"
            glbNomeTabela = "NotaFiscal"
            glbCampo = "Ano nrOrdemNota nrNota nrSerie nmFornecedor"
            glbNomeColunas = "[Ano] [Nr.Ordem] [Nr.Nota] [Série] [Nome do Fornecedor]"
            glbTamanhoColunas = "5 8 7 5 50"
            ' The returned values include dtMovimento, which is not among the columns listed in
            ' glbCampo.
            glbRetorno = "nrOrdemNota dtMovimento"

          Case 78
            glbTituloConsulta = "Unidade Gestora"
            glbNomeTabela = ""
            glbCampo = "cdUnidadeGestora @dsUnidadeGestora dtVigencia"
            glbNomeColunas = "[Código] [Descrição] [A partir De]"
            glbTamanhoColunas = "6 40 12"
            glbRetorno = "cdUnidadeGestora"
            ' Pads each code to four characters with leading zeros: 7 becomes '0007' and 123
            ' becomes '0123'. DISTINCT then removes duplicate rows.
            glbSQL = " SELECT DISTINCT ( RIGHT ( '0000' + CAST ( UG.cdUnidadeGestora as VARCHAR ( 4 ) ) , 4 ) ) AS cdUnidadeGestora ,"
            glbSQL = glbSQL & " UG.dsUnidadeGestora , UG.dtVigencia"
            glbSQL = glbSQL & " FROM"
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & "    SELECT UG2.* from"
            glbSQL = glbSQL & "    ("
            ' For each cdUnidadeGestora with idSituacao 0, the inner query finds the latest
            ' dtVigencia. Joining back on both code and date retrieves that full row, so each unit
            ' appears with its most recent validity date.
            glbSQL = glbSQL & "       SELECT UG0.cdUnidadeGestora,"
            glbSQL = glbSQL & "       MAX ( UG0.dtVigencia ) dtVigencia FROM UNIDADEGESTORA UG0 "
            glbSQL = glbSQL & "       WHERE UG0.idSituacao = 0"
            glbSQL = glbSQL & "       GROUP BY UG0.cdUnidadeGestora"
            glbSQL = glbSQL & "    ) UG1"
            glbSQL = glbSQL & "    INNER JOIN UNIDADEGESTORA UG2 ON UG2.cdUnidadeGestora = UG1.cdUnidadeGestora AND UG2.dtVigencia = UG1.dtVigencia"
            glbSQL = glbSQL & " ) UG"
            glbSQL = glbSQL & " WHERE EXISTS"
            glbSQL = glbSQL & " ("
            ' The EXISTS test keeps only units that UNIDADEGESTORAxALMOXARIFADO links to at least
            ' one almoxarifado the user has permission for. SELECT TOP 1 0 only checks whether
            ' such a row exists.
            glbSQL = glbSQL & "    SELECT TOP 1 0 FROM UNIDADEGESTORAxALMOXARIFADO UA"
            glbSQL = glbSQL & "    WHERE UG.cdUnidadeGestora = UA.cdUnidadeGestora"
            glbSQL = glbSQL & "    AND UA.cdAlmoxarifado IN ( SELECT cdAlmoxarifado FROM PERMISSAOALMOXARIFADO WHERE CdUsuario = " & glbCdUsuario
            glbSQL = glbSQL & " ))"
            ' glbCondicaoSQL is inserted verbatim between the EXISTS clause and ORDER BY. Any text
            ' placed there has to begin with its own connector, such as AND, and the global is
            ' cleared right after.
            glbSQL = glbSQL & glbCondicaoSQL
            glbSQL = glbSQL & " ORDER BY UG.dsUnidadegestora"
            glbCondicaoSQL = String.Empty

          Case 79
            glbTituloConsulta = "Consulta Baixa de Inservível"
            glbNomeTabela = ""
            glbCampo = "cdAlmoxarifado nrBaixaInservivel dtMovimento"
            glbNomeColunas = "[Almoxarifado] [Número] [Data Movimento]"
            glbTamanhoColunas = "15 15 15"
            glbRetorno = "nrBaixaInservivel"

          ' Codes 84 and 85 assign no glbTituloConsulta, so the previous title remains. Each
          ' widens the form to 9000 on the spot, and vInTela stays 0 so that width is kept.
          Case 84
            glbNomeTabela = ""
            glbCampo = "NR_CPF_CNPJ_PRESTADOR @DS_RAZAO_SOCIAL_PRESTADOR NR_RPS SERIE_RPS DT_EMISSAO NR_NFSE "
            glbNomeColunas = "[CPF/CNPJ] [Razão Social do Prestador] [Número da Nota] [Série da Nota] [Data de Emissão] [Número da NFS-e]"
            glbTamanhoColunas = "18 40 15 15 15 15"
            glbRetorno = "NR_NFSE"
            CType(frmConsultaTabela, VB6Form).Width = 9000

          Case 85
            glbNomeTabela = ""
            glbCampo = "NR_CPF_CNPJ_EMIT @NM_RAZAO_SOCIAL_EMIT NR_NOTA_FISCAL NR_SERIE_NOTA_FISCAL DT_EMISSAO NR_NFE"
            glbNomeColunas = "[CPF/CNPJ] [Razão Social do Emitente] [Número da Nota] [Série da Nota] [Data de Emissão] [Número da NF-e]"
            glbTamanhoColunas = "18 40 15 15 15 44"
            glbRetorno = "NR_NFE"
            CType(frmConsultaTabela, VB6Form).Width = 9000

          Case 87
            glbTituloConsulta = "Município IBGE"
            glbNomeTabela = "MUNICIPIO_IBGE"
            glbCampo = "PKID @NM_MUNICIPIO sgUF"
            glbRetorno = "PKID"

            ' The default query is built only when glbSQL is blank after Trim. A query already
            ' placed in glbSQL by the caller is used as is.
            If VB6Methods.Len6(Trim(glbSQL)) = 0 Then
              ' Clearing to Nothing and then concatenating works because & treats Nothing as an
              ' empty string, so glbSQL ends up holding only the appended text.
              glbSQL = Nothing
              glbSQL = glbSQL & "SELECT MI.PKID,"
              glbSQL = glbSQL & "       MI.NM_MUNICIPIO,"
              glbSQL = glbSQL & "       UF.sgUF"
              glbSQL = glbSQL & "  FROM MUNICIPIO_IBGE MI"
              glbSQL = glbSQL & " INNER JOIN UnidadeFederacao UF"
              glbSQL = glbSQL & "    ON UF.cdPais = MI.CD_PAIS"
              glbSQL = glbSQL & "   AND UF.cdUF = MI.CD_UF"
              ' Sorting by CD_UF before the name groups the municipalities by state code,
              ' alphabetically within each state.
              glbSQL = glbSQL & " ORDER BY MI.CD_UF, MI.NM_MUNICIPIO"
            End If

            glbNomeColunas = "[Código IBGE] [Município] [UF]"
            glbTamanhoColunas = "12 45 2"

          Case 88 'Representante
            glbTituloConsulta = "Representante"
            glbNomeTabela = ""
            glbCampo = "cdRepresentante @nmRepresentante nrCNPJCPF"
            glbNomeColunas = "[Código] [Descrição] [CNPJ/CPF]"
            glbTamanhoColunas = ""
            glbRetorno = "cdRepresentante"
            ' This second assignment replaces the empty width string set just above, so "8 30 12"
            ' is the value in effect.
            glbTamanhoColunas = "8 30 12"
            glbSQL = "SELECT * FROM Representante ORDER BY nmRepresentante"

          ' This case and the empty ones after it match but assign nothing, so these codes behave
          ' exactly like unlisted ones and reuse every global as it was.
          Case 22

          Case 24

          Case 33

          Case 49

          Case 50

          Case 55

          Case 58

          Case 59

          Case 60

          Case 67

          Case 72

          Case 76

          Case 86

        End Select


        ' With parSomenteMontaDados True the function ends here, leaving the globals filled for
        ' the caller to use.
        If parSomenteMontaDados = False Then
            ' vInTela is a Short read as a Boolean: -1 or any other nonzero value counts as True,
            ' and 0 counts as False.
            If vInTela Then
                CType(frmConsultaTabela, VB6Form).Width = 8000
            End If

            ' glbSQL is passed exactly as built, with its '@' markers included. The 0 and Nothing
            ' arguments are the same for every code.
            supConsultaTabela2(vCdSinCarac, glbSQL, 0, Nothing)
        End If

    End Function


End Module
