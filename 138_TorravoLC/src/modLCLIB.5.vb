' Builds the settings for a generic lookup dialog from a table code, then opens the dialog.
' funConsultaTabela works almost entirely through shared module globals. Each Select branch writes
' into glb* variables the dialog title, the source table name, the field list, the column
' captions, the column widths and the field or fields to return, and usually an SQL statement.
' supConsultaTabela2 is then called with glbSQL and a mode string. Several branches read globals
' that must be assigned before the call: glbItemSelect, glbInPessoaFisicaJuridica,
' glbCategoriaFornecedor, glbUG, glbExercicio and glbCdOrgaoOficial.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports [AS].Comum
Imports SULibrary.modSUFORMS
Imports VBLibrary.VBRUN
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Module modLCLIB

    ''' <summary>
    ''' parTabela is matched as a string, so "1" and "01" are different keys, and the text key
    ''' "Logradouro" is also accepted. A key that matches no Case assigns none of the globals, but
    ''' supConsultaTabela2 is still called and sees whatever values the previous lookup left behind.
    ''' The same holds for any glb* value a branch does not assign. For example, a branch with no
    ''' glbSQL assignment passes the earlier glbSQL through unchanged.
    ''' </summary>
    Public Sub funConsultaTabela(ByVal parTabela As String)


        ' This method reads the flag only once, after the Select, to decide whether the dialog
        ' width is forced to 9000; the flag is never passed on. It is a Short used as a Boolean,
        ' so -1 (VB True) or any other non-zero value applies the width rule and 0 skips it.
        Dim mvarSetFocus As Short 'Variável que controla se o focus será enviado para Frm.Txt1

        ' Despite its prefix this is a String, passed as the first argument of supConsultaTabela2.
        ' It stays empty except in the supplier branches that build the REPLICATE/CAST CNPJ/CPF
        ' query, where it becomes "SOMENTEPADRAO".
        Dim bolConsultaExterna As String = ""

        Try
            ' The connection is copied from glbDataBaseODBC into glbConnect before any branch
            ' runs. Because this happens inside the Try, a failure here is reported by the Catch
            ' like any other error.
            glbConnect = glbDataBaseODBC.Connect

            ' The flag is reset on every call, so only branches that explicitly set it to -1
            ' trigger the width rule after the Select.
            mvarSetFocus = 0

            ' The hourglass shows while the lookup is prepared. Both the normal path and the Catch
            ' restore the default pointer, so an exception cannot leave it stuck.
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The branches keep glbCampo, glbNomeColunas and a non-empty glbTamanhoColunas at
            ' matching entry counts, e.g. "cdGrupoCBO @dsGrupoCBO" with "[Código] [Descrição]" and
            ' "8 50". Widths appear bare ("8 50"), bracketed ("[11] [600]") or as an empty string.
            Select Case parTabela
                Case "64" 'Grupos de CBO
                    glbTituloConsulta = "Grupos de CBO"
                    glbNomeTabela = ""
                    glbCampo = "cdGrupoCBO @dsGrupoCBO"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdGrupoCBO"
                    glbTamanhoColunas = "8 50"
                    glbSQL = "SELECT * FROM CBOGrupo ORDER BY dsGrupoCBO"

                Case "65" 'CBO
                    glbTituloConsulta = "Cadastro de CBO"
                    glbNomeTabela = ""
                    glbCampo = "cdCBO @dsCBO"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdCBO"
                    glbTamanhoColunas = "8 50"
                    glbSQL = "SELECT * FROM CBO "

                    ' A non-empty glbItemSelect is concatenated unquoted into the WHERE before
                    ' ORDER BY, so it must be numeric text. With "3" the statement becomes "SELECT
                    ' * FROM CBO  WHERE CDGRUPOCBO = 3 ORDER BY dsCBO". With an empty string every
                    ' CBO row is listed.
                    If glbItemSelect <> "" Then
                        glbSQL = glbSQL & " WHERE CDGRUPOCBO = " & glbItemSelect
                    End If

                    glbSQL = glbSQL & " ORDER BY dsCBO"

                Case "30" 'FINALIDADE
                    glbTituloConsulta = "Finalidade(Objeto Padrão)"
                    glbNomeTabela = "Finalidade"
                    glbCampo = "CdFinalidade DsFinalidade"
                    glbNomeColunas = "[Código] [Descrição Abreviada]"
                    glbRetorno = "cdFinalidade"
                    glbTamanhoColunas = ""
                    glbTamanhoColunas = "[11] [600]"
                    ' The cast to varchar(600) cuts longer descriptions at 600 characters, which
                    ' matches the 600 given as that column's width on the line above.
                    glbSQL = "SELECT CdFinalidade, cast(DsFinalidade as varchar(600)) as DsFinalidade " _
                             & "FROM Finalidade order by DsFinalidade"

                Case "25" 'Almoxarifados
                    glbTituloConsulta = "Almoxarifados"
                    glbNomeTabela = ""
                    glbCampo = "cdAlmoxarifado dsAlmoxarifado "
                    glbNomeColunas = "[Código] [Descrição] "
                    glbTamanhoColunas = "[14] [30] "
                    ' Some branches assign no glbSQL: this one and "26", "29", "28", "2", "32",
                    ' "4", "5", "45", "7", "9", "10", "11", "36", "39", "48", "49" and
                    ' "Logradouro". For these, the statement passed on is whatever glbSQL already
                    ' held. Some of them name a table in glbNomeTabela and others leave it empty.
                    glbRetorno = "cdAlmoxarifado"

                Case "26" 'Pedidos
                    glbTituloConsulta = "Pedidos"
                    glbNomeTabela = ""
                    glbCampo = "cdAlmoxarifado nrPedido nrPesquisa"
                    glbNomeColunas = "[Almoxarifado] [Pedido] [Pesquisa]"
                    glbRetorno = "nrPedido"
                    glbTamanhoColunas = "[15] [15] [15] "

                Case "27" 'Pedidos
                    glbTituloConsulta = "Pedidos"
                    glbNomeTabela = ""
                    glbCampo = "cdalmoxarifado nrPedido dtAnoPesquisa nrPesquisa dtAnoProcesso nrProcesso"
                    ' This query selects the whole Pedido table, with no @ marker and no ORDER BY.
                    ' Cases "26" and "29" share the "Pedidos" title but set no SQL of their own.
                    glbSQL = "SELECT cdalmoxarifado, nrPedido,dtAnoPesquisa,nrPesquisa,dtAnoProcesso,nrProcesso FROM Pedido"
                    glbNomeColunas = "[Almox.] [Pedido] [Ano Pesquisa] [Pesquisa] [Ano Processo] [Processo]"
                    glbRetorno = "nrPedido"
                    glbTamanhoColunas = "5 10 12 12 12 12"

                Case "29" 'Pedidos
                    glbTituloConsulta = "Pedidos"
                    glbNomeTabela = ""
                    glbCampo = "nrPedido dtAnoPesquisa nrPesquisa dtAnoProcesso nrProcesso"
                    glbNomeColunas = "[Pedido] [Ano Pesquisa] [Pesquisa] [Ano Processo] [Processo]"
                    glbRetorno = "nrPedido"
                    glbTamanhoColunas = "10 12 12 12 12"

                Case "1" 'Fornecedor
                    glbTituloConsulta = "Fornecedor"
                    glbNomeTabela = ""
                    glbRetorno = "cdFornecedor"
                    glbTamanhoColunas = ""

                    ' Val turns the stored parameter text into a number, so an empty or
                    ' non-numeric value gives 0 and selects the nmFantasia search. A value such as
                    ' 3 matches none of the inner cases: glbSQL, glbCampo and glbNomeColunas keep
                    ' their previous contents and glbTamanhoColunas stays empty.
                    Select Case Val(funLeParametro("inTipoConsultaFornecedor"))
                        Case 0
                            glbTamanhoColunas = "11 80"
                            glbCampo = "cdFornecedor nmFantasia "
                            glbNomeColunas = "[Código] [Nome Fantasia]"
                            ' The statement stops at an @ marker after the searched column instead
                            ' of a complete comparison. The optional filter and ORDER BY below are
                            ' appended after the marker, and supConsultaTabela2 receives the text
                            ' with the marker still in it.
                            glbSQL = "SELECT cdFornecedor, nmFantasia FROM Fornecedor WHERE nmFantasia @ "

                            ' glbInPessoaFisicaJuridica serves as two filters. 0 adds nothing.
                            ' Other values up to 90 filter inPessoaFisicaJuridica directly, and
                            ' values above 90 are shifted down by 90 into FK_DETALHAMENTO_PESSOA.
                            ' For example, 2 appends "AND inPessoaFisicaJuridica = 2" and 92
                            ' appends "AND FK_DETALHAMENTO_PESSOA = 2". Only <> 0 is tested, so a
                            ' negative value also takes the direct branch.
                            If glbInPessoaFisicaJuridica <> 0 Then
                                If glbInPessoaFisicaJuridica > 90 Then
                                    glbSQL &= " AND FK_DETALHAMENTO_PESSOA = " & glbInPessoaFisicaJuridica - 90
                                Else
                                    glbSQL &= " AND inPessoaFisicaJuridica = " & glbInPessoaFisicaJuridica
                                End If
                            End If

                            ' ORDER BY is appended last so that it follows the optional AND
                            ' filter; appended earlier, it would leave the filter after ORDER BY
                            ' and break the statement.
                            glbSQL = glbSQL & " ORDER BY nmFantasia"

                        Case 1
                            glbTamanhoColunas = "11 80"
                            glbCampo = "cdFornecedor nmFornecedor "
                            glbNomeColunas = "[Código] [Razão Social]"
                            glbSQL = "SELECT cdFornecedor, nmFornecedor FROM Fornecedor WHERE NmFornecedor @ "

                            If glbInPessoaFisicaJuridica <> 0 Then
                                If glbInPessoaFisicaJuridica > 90 Then
                                    glbSQL &= " AND FK_DETALHAMENTO_PESSOA = " & glbInPessoaFisicaJuridica - 90
                                Else
                                    glbSQL &= " AND inPessoaFisicaJuridica = " & glbInPessoaFisicaJuridica
                                End If
                            End If

                            ' Unlike the CNPJ/CPF mode, the two name modes leave
                            ' glbInPessoaFisicaJuridica as it is, so its value carries into the
                            ' next supplier lookup.
                            glbSQL = glbSQL & " ORDER BY nmFornecedor"

                        Case 2
                            glbTamanhoColunas = "11 27 100"
                            ' The @ prefix marks numCGCCPF, the computed document column that the
                            ' WHERE below compares at its @ marker. Column two gets width 27,
                            ' while the CNPJ/CPF column in case "41" gets 18.
                            glbCampo = "cdFornecedor @numCGCCPF nmFantasia"
                            glbNomeColunas = "[Código] [CNPJ/CPF/Doc. Estrangeiro] [Nome Fantasia]"
                            ' Only the ServidorWeb platform gets the REPLICATE/CAST expression and
                            ' the "SOMENTEPADRAO" mode. Other platforms get the STRING/IIF/CSTR
                            ' form below and an empty mode string.
                            If glbPlataforma = ModoDispositivo.ServidorWeb Then
                                bolConsultaExterna = "SOMENTEPADRAO"

                                glbSQL = "SELECT f.cdfornecedor,"

                                ' The stored number becomes a fixed-width string. The bigint cast
                                ' drops any fractional part, then zeros are prepended up to 11
                                ' digits for type 1 and 14 for type 2. Type 1 with 1234567890
                                ' gives "01234567890"; type 2 with 1234567000190 gives
                                ' "01234567000190". Any other type shows nrDocumentoEstrangeiro as
                                ' stored.
                                glbSQL &= " case when inpessoafisicajuridica= 1 then "
                                glbSQL &= " replicate('0',11 - len(cast(cast(f.nrcgccpf as bigint) as varchar(11)))) + cast(cast(f.nrcgccpf as bigint) as varchar(11))"
                                glbSQL &= " when inpessoafisicajuridica= 2 then "
                                glbSQL &= " replicate('0',14 - len(cast(cast(f.nrcgccpf as bigint) as varchar(14)))) + cast(cast(f.nrcgccpf as bigint) as varchar(14)) "
                                glbSQL &= " else f.nrDocumentoEstrangeiro  end as numCGCCPF, f.nmfantasia"

                                glbSQL &= " FROM   fornecedor f     "

                                ' The WHERE repeats the whole CASE instead of using the numCGCCPF
                                ' alias, because a column alias from the SELECT list cannot be
                                ' referenced in the WHERE of the same query.
                                glbSQL &= " Where"
                                glbSQL &= " case when inpessoafisicajuridica= 1 then "
                                glbSQL &= " replicate('0',11 - len(cast(cast(f.nrcgccpf as bigint) as varchar(11)))) + cast(cast(f.nrcgccpf as bigint) as varchar(11))"
                                glbSQL &= " when inpessoafisicajuridica= 2 then "
                                glbSQL &= " replicate('0',14 - len(cast(cast(f.nrcgccpf as bigint) as varchar(14)))) + cast(cast(f.nrcgccpf as bigint) as varchar(14)) "
                                glbSQL &= " else f.nrDocumentoEstrangeiro  end @"

                                If glbInPessoaFisicaJuridica <> 0 Then
                                    If glbInPessoaFisicaJuridica > 90 Then
                                        glbSQL &= " AND FK_DETALHAMENTO_PESSOA = " & glbInPessoaFisicaJuridica - 90
                                    Else
                                        glbSQL &= " AND inPessoaFisicaJuridica = " & glbInPessoaFisicaJuridica
                                    End If
                                End If
                                ' The ORDER BY is placed after the optional type filter and
                                ' repeats the expression, so rows sort by the padded text. An
                                ' 11-digit CPF and a 14-digit CNPJ are compared character by
                                ' character, e.g. "01234567000190" sorts before "99999999999".
                                glbSQL = glbSQL & " order by"
                                glbSQL &= " case when inpessoafisicajuridica= 1 then"
                                glbSQL &= " replicate('0',11 - len(cast(cast(f.nrcgccpf as bigint) as varchar(11)))) + cast(cast(f.nrcgccpf as bigint) as varchar(11)) "
                                glbSQL &= " when inpessoafisicajuridica= 2 then "
                                glbSQL &= " replicate('0',14 - len(cast(cast(f.nrcgccpf as bigint) as varchar(14)))) + cast(cast(f.nrcgccpf as bigint) as varchar(14)) "
                                glbSQL &= " else f.nrDocumentoEstrangeiro  end"
                            Else
                                ' Non-web platforms use STRING, IIF, CSTR and TRIM instead of
                                ' REPLICATE and CAST, so this query is written for a different SQL
                                ' dialect from the branch above.
                                glbSQL = "SELECT F.cdFornecedor, F.nmFantasia, "
                                ' STRING(n, '0') builds n zeros, where n is the target width (11
                                ' when the type is '1', otherwise 14) minus the length of the
                                ' trimmed number. For type 1 and 1234567890 that is one zero,
                                ' giving "01234567890". Only types 1 and 2 are padded here; other
                                ' rows show nrDocumentoEstrangeiro.
                                glbSQL &= " (CASE WHEN inPessoaFisicaJuridica in (1,2) THEN STRING(IIF(F.inPessoaFisicaJuridica = '1', 11, 14) - LEN(TRIM(CSTR(F.nrCGCCPF))), '0') + TRIM(CSTR(F.nrCGCCPF)) "
                                glbSQL &= "     ELSE nrDocumentoEstrangeiro end) as numCGCCPF "
                                glbSQL &= " FROM FORNECEDOR F "
                                glbSQL &= " WHERE STRING(IIF(F.inPessoaFisicaJuridica = '1', 11, 14) - LEN(TRIM(CSTR(F.nrCGCCPF))), '0') + TRIM(CSTR(F.nrCGCCPF)) @ "
                                glbSQL &= " ORDER BY F.numCGCCPF"
                            End If

                            ' This 8000 width is not final. Because mvarSetFocus is set to -1
                            ' after the inner Select, the check after the outer Select forces 9000
                            ' whenever the "ConsultaBancoDados" temporary property is null. The
                            ' 8000 remains only when that property holds a value.
                            frmConsultaTabela.Width = 8000

                            ' The filter is cleared only after the CNPJ/CPF query has used it, so
                            ' the type filter applies to this one lookup and does not carry into
                            ' the next.
                            glbInPessoaFisicaJuridica = 0
                    End Select

                    ' Setting the flag here, after the inner Select, applies the width rule
                    ' whichever search mode was chosen, even a parameter value that matched no
                    ' inner case.
                    mvarSetFocus = -1 'Para setar o focus para o objeto letra selecionada

                Case "58" 'Fornecedor (Não aparece pessoa Física, Estado e Município)
                    glbTituloConsulta = "Fornecedor"
                    glbNomeTabela = ""
                    glbRetorno = "cdFornecedor"
                    glbTamanhoColunas = ""

                    ' This uses the same parameter switch as case "1", but no mode here reads
                    ' glbInPessoaFisicaJuridica; each mode appends a fixed type exclusion instead.
                    Select Case Val(funLeParametro("inTipoConsultaFornecedor"))
                        Case 0
                            glbTamanhoColunas = "11 80"
                            glbCampo = "cdFornecedor nmFantasia "
                            glbNomeColunas = "[Código] [Nome Fantasia]"
                            glbSQL = "SELECT cdFornecedor, nmFantasia FROM Fornecedor WHERE nmFantasia @ "
                            ' Types 1, 3 and 4 are excluded. Rows whose inPessoaFisicaJuridica is
                            ' NULL are dropped too, because NOT IN evaluates to unknown for NULL.
                            glbSQL &= " AND inPessoaFisicaJuridica NOT IN (1,3,4) "
                            glbSQL = glbSQL & " ORDER BY nmFantasia"

                        Case 1
                            glbTamanhoColunas = "11 80"
                            glbCampo = "cdFornecedor nmFornecedor "
                            glbNomeColunas = "[Código] [Razão Social]"
                            glbSQL = "SELECT cdFornecedor, nmFornecedor FROM Fornecedor WHERE NmFornecedor @ "
                            glbSQL &= " AND inPessoaFisicaJuridica NOT IN (1,3,4) "
                            glbSQL = glbSQL & " ORDER BY nmFornecedor"

                        Case 2
                            glbTamanhoColunas = "11 27 100"
                            glbCampo = "cdFornecedor @numCGCCPF nmFantasia"
                            glbNomeColunas = "[Código] [CNPJ/CPF/Doc. Estrangeiro] [Nome Fantasia]"
                            ' Unlike cases "1" and "51", this branch does not check glbPlataforma,
                            ' so the REPLICATE/CAST query and the "SOMENTEPADRAO" mode are used on
                            ' every platform.
                            bolConsultaExterna = "SOMENTEPADRAO"

                            glbSQL = "SELECT f.cdfornecedor,"

                            glbSQL &= " case when inpessoafisicajuridica= 1 then "
                            glbSQL &= " replicate('0',11 - len(cast(cast(f.nrcgccpf as bigint) as varchar(11)))) + cast(cast(f.nrcgccpf as bigint) as varchar(11))"
                            glbSQL &= " when inpessoafisicajuridica= 2 then "
                            glbSQL &= " replicate('0',14 - len(cast(cast(f.nrcgccpf as bigint) as varchar(14)))) + cast(cast(f.nrcgccpf as bigint) as varchar(14)) "
                            glbSQL &= " else f.nrDocumentoEstrangeiro  end as numCGCCPF, f.nmfantasia"

                            glbSQL &= " FROM   fornecedor f     "

                            glbSQL &= " Where"
                            glbSQL &= " case when inpessoafisicajuridica= 1 then "
                            glbSQL &= " replicate('0',11 - len(cast(cast(f.nrcgccpf as bigint) as varchar(11)))) + cast(cast(f.nrcgccpf as bigint) as varchar(11))"
                            glbSQL &= " when inpessoafisicajuridica= 2 then "
                            glbSQL &= " replicate('0',14 - len(cast(cast(f.nrcgccpf as bigint) as varchar(14)))) + cast(cast(f.nrcgccpf as bigint) as varchar(14)) "
                            glbSQL &= " else f.nrDocumentoEstrangeiro  end @"

                            ' The exclusion goes after the @ marker and before ORDER BY, the same
                            ' position the optional type filter takes in case "1".
                            glbSQL &= " AND inPessoaFisicaJuridica NOT IN (1,3,4) "

                            glbSQL = glbSQL & " order by"
                            glbSQL &= " case when inpessoafisicajuridica= 1 then"
                            glbSQL &= " replicate('0',11 - len(cast(cast(f.nrcgccpf as bigint) as varchar(11)))) + cast(cast(f.nrcgccpf as bigint) as varchar(11)) "
                            glbSQL &= " when inpessoafisicajuridica= 2 then "
                            glbSQL &= " replicate('0',14 - len(cast(cast(f.nrcgccpf as bigint) as varchar(14)))) + cast(cast(f.nrcgccpf as bigint) as varchar(14)) "
                            glbSQL &= " else f.nrDocumentoEstrangeiro  end"

                            frmConsultaTabela.Width = 8000

                            ' The filter is cleared even though this branch never reads it, so a
                            ' value set for another supplier lookup is discarded here as well.
                            glbInPessoaFisicaJuridica = 0

                    End Select

                    mvarSetFocus = -1 'Para setar o focus para o objeto letra selecionada

                Case "51" 'Fornecedor com Categoria
                    glbTituloConsulta = "Fornecedor"
                    glbNomeTabela = ""
                    glbRetorno = "cdFornecedor"
                    glbTamanhoColunas = ""

                    ' In this case the field lists carry the F. alias (e.g. "F.cdFornecedor
                    ' F.nmFantasia"), unlike the unprefixed lists of cases "1", "58" and "41".
                    Select Case Val(funLeParametro("inTipoConsultaFornecedor"))
                        Case 0
                            glbTamanhoColunas = "11 80"
                            glbCampo = "F.cdFornecedor F.nmFantasia "
                            glbNomeColunas = "[Código] [Nome Fantasia]"
                            glbSQL = "SELECT F.cdFornecedor, F.nmFantasia FROM Fornecedor F "

                            ' A non-zero glbCategoriaFornecedor adds an inner join that keeps only
                            ' suppliers linked to that category; 0 leaves the join out and lists
                            ' all suppliers. The join must come before WHERE because the @ search
                            ' is appended after it.
                            If glbCategoriaFornecedor <> 0 Then
                                glbSQL &= " INNER JOIN CategoriaFornecedor ON CategoriaFornecedor.cdFornecedor = F.cdFornecedor"
                                glbSQL &= "                               and CategoriaFornecedor.cdCategoria = " & glbCategoriaFornecedor
                            End If

                            glbSQL &= " WHERE F.nmFantasia @ "

                            glbSQL = glbSQL & " ORDER BY F.nmFantasia"

                        Case 1
                            glbTamanhoColunas = "11 80"
                            glbCampo = "F.cdFornecedor F.nmFornecedor "
                            glbNomeColunas = "[Código] [Razão Social]"
                            glbSQL = "SELECT F.cdFornecedor, F.nmFornecedor FROM Fornecedor F "

                            If glbCategoriaFornecedor <> 0 Then
                                glbSQL &= " INNER JOIN CategoriaFornecedor ON CategoriaFornecedor.cdFornecedor = F.cdFornecedor"
                                glbSQL &= "                               and CategoriaFornecedor.cdCategoria = " & glbCategoriaFornecedor
                            End If

                            glbSQL &= " WHERE F.NmFornecedor @ "

                            glbSQL = glbSQL & " ORDER BY F.nmFornecedor"

                        Case 2
                            glbTamanhoColunas = "11 27 100"
                            glbCampo = "F.cdFornecedor @numCGCCPF F.nmFantasia"
                            glbNomeColunas = "[Código] [CNPJ/CPF/Doc. Estrangeiro] [Nome Fantasia]"
                            ' The category join is added only in the web branch. The non-web
                            ' branch below builds no join, so glbCategoriaFornecedor has no effect
                            ' on that platform.
                            If glbPlataforma = ModoDispositivo.ServidorWeb Then
                                bolConsultaExterna = "SOMENTEPADRAO"

                                glbSQL = "SELECT f.cdfornecedor,"

                                glbSQL &= " case when inpessoafisicajuridica= 1 then "
                                glbSQL &= " replicate('0',11 - len(cast(cast(f.nrcgccpf as bigint) as varchar(11)))) + cast(cast(f.nrcgccpf as bigint) as varchar(11))"
                                glbSQL &= " when inpessoafisicajuridica= 2 then "
                                glbSQL &= " replicate('0',14 - len(cast(cast(f.nrcgccpf as bigint) as varchar(14)))) + cast(cast(f.nrcgccpf as bigint) as varchar(14)) "
                                glbSQL &= " else f.nrDocumentoEstrangeiro  end as numCGCCPF, f.nmfantasia"

                                glbSQL &= " FROM   fornecedor f     "

                                If glbCategoriaFornecedor <> 0 Then
                                    glbSQL &= " INNER JOIN CategoriaFornecedor ON CategoriaFornecedor.cdFornecedor = F.cdFornecedor"
                                    glbSQL &= "                               and CategoriaFornecedor.cdCategoria = " & glbCategoriaFornecedor
                                End If

                                glbSQL &= " Where"
                                glbSQL &= " case when inpessoafisicajuridica= 1 then "
                                glbSQL &= " replicate('0',11 - len(cast(cast(f.nrcgccpf as bigint) as varchar(11)))) + cast(cast(f.nrcgccpf as bigint) as varchar(11))"
                                glbSQL &= " when inpessoafisicajuridica= 2 then "
                                glbSQL &= " replicate('0',14 - len(cast(cast(f.nrcgccpf as bigint) as varchar(14)))) + cast(cast(f.nrcgccpf as bigint) as varchar(14)) "
                                glbSQL &= " else f.nrDocumentoEstrangeiro  end @"
                                glbSQL = glbSQL & " order by"
                                glbSQL &= " case when inpessoafisicajuridica= 1 then"
                                glbSQL &= " replicate('0',11 - len(cast(cast(f.nrcgccpf as bigint) as varchar(11)))) + cast(cast(f.nrcgccpf as bigint) as varchar(11)) "
                                glbSQL &= " when inpessoafisicajuridica= 2 then "
                                glbSQL &= " replicate('0',14 - len(cast(cast(f.nrcgccpf as bigint) as varchar(14)))) + cast(cast(f.nrcgccpf as bigint) as varchar(14)) "
                                glbSQL &= " else f.nrDocumentoEstrangeiro  end"
                            Else
                                glbSQL = "SELECT F.cdFornecedor, F.nmFantasia, "
                                glbSQL &= " (CASE WHEN inPessoaFisicaJuridica in (1,2) THEN STRING(IIF(F.inPessoaFisicaJuridica = '1', 11, 14) - LEN(TRIM(CSTR(F.nrCGCCPF))), '0') + TRIM(CSTR(F.nrCGCCPF)) "
                                glbSQL &= "     ELSE nrDocumentoEstrangeiro end) as numCGCCPF "
                                glbSQL &= " FROM FORNECEDOR F "
                                glbSQL &= " WHERE STRING(IIF(F.inPessoaFisicaJuridica = '1', 11, 14) - LEN(TRIM(CSTR(F.nrCGCCPF))), '0') + TRIM(CSTR(F.nrCGCCPF)) @ "
                                glbSQL &= " ORDER BY F.numCGCCPF"
                            End If

                            frmConsultaTabela.Width = 8000

                            glbInPessoaFisicaJuridica = 0
                    End Select

                    mvarSetFocus = -1 'Para setar o focus para o objeto letra selecionada

                Case "41" 'Fornecedor
                    glbTituloConsulta = "Fornecedor"
                    glbNomeTabela = ""
                    glbRetorno = "cdFornecedor"
                    glbTamanhoColunas = ""

                    ' Every mode of case "41" returns two extra columns, bolImpedido and dtLimite,
                    ' beyond the fields listed in glbCampo.
                    Select Case Val(funLeParametro("inTipoConsultaFornecedor"))
                        Case 0
                            glbTamanhoColunas = "11 100"
                            glbCampo = "cdFornecedor nmFantasia "
                            glbNomeColunas = "[Código] [Nome Fantasia]"
                            ' The LEFT JOIN keeps every supplier. bolImpedido is 1 when a
                            ' FORNECEDORIMPEDIDO row exists with the same nrCGCCPF and a limit
                            ' date not yet passed; otherwise it is 0 and dtLimite comes back NULL.
                            ' A supplier with several matching rows appears once per matching row.
                            glbSQL = "SELECT F.cdFornecedor, F.nmFantasia, CASE WHEN FI.nrCGCCPF IS NULL THEN 0 ELSE 1 END AS bolImpedido, FI.dtLimite"
                            ' Converting both sides to varchar style 101 and back to datetime
                            ' strips the time of day, so an impediment whose limit date is today
                            ' still matches. A raw GETDATE() comparison would stop matching once
                            ' the current time passed the stored time.
                            glbSQL &= " FROM FORNECEDOR F LEFT JOIN FORNECEDORIMPEDIDO FI ON FI.nrCGCCPF = F.nrCGCCPF AND CONVERT(datetime, CONVERT(VARCHAR, FI.dtLimite, 101)) >= CONVERT(datetime, CONVERT(VARCHAR, GETDATE(), 101))"
                            glbSQL &= " WHERE F.nmFantasia @ "
                            glbSQL = glbSQL & " ORDER BY F.nmFantasia"

                        Case 1
                            glbTamanhoColunas = "11 100"
                            glbCampo = "cdFornecedor nmFornecedor "
                            glbNomeColunas = "[Código] [Razão Social]"
                            glbSQL = "SELECT F.cdFornecedor, F.nmFornecedor, CASE WHEN FI.nrCGCCPF IS NULL THEN 0 ELSE 1 END AS bolImpedido, FI.dtLimite"
                            glbSQL &= " FROM FORNECEDOR F LEFT JOIN FORNECEDORIMPEDIDO FI ON FI.nrCGCCPF = F.nrCGCCPF AND CONVERT(datetime, CONVERT(VARCHAR, FI.dtLimite, 101)) >= CONVERT(datetime, CONVERT(VARCHAR, GETDATE(), 101))"
                            glbSQL &= " WHERE F.nmFornecedor @ "
                            glbSQL = glbSQL & " ORDER BY F.nmFornecedor"

                        Case 2
                            glbTamanhoColunas = "11 18 100"
                            glbCampo = "cdFornecedor @numCGCCPF nmFantasia"
                            glbNomeColunas = "[Código] [CNPJ/CPF] [Nome Fantasia]"
                            If glbPlataforma = ModoDispositivo.ServidorWeb Then
                                ' str(nrCGCCPF, 14) right-aligns the number in 14 characters and
                                ' ltrim/rtrim remove the spaces. Twenty zeros are then prepended
                                ' and RIGHT keeps 11 characters for type 1, 14 for any other type.
                                ' Type 1 with 1234567890 gives "01234567890". Unlike cases "1" and
                                ' "51", every row gets a padded number and no foreign document is
                                ' shown.
                                glbSQL = "SELECT F.cdFornecedor, F.nmFantasia, right(replicate('0', 20) + ltrim(rtrim(str(F.nrCGCCPF, 14))), CASE WHEN F.inPessoaFisicaJuridica = 1 THEN 11 ELSE 14 END) as numCGCCPF, CASE WHEN FI.nrCGCCPF IS NULL THEN 0 ELSE 1 END AS bolImpedido, FI.dtLimite "
                                glbSQL &= " FROM FORNECEDOR F LEFT JOIN FORNECEDORIMPEDIDO FI ON FI.nrCGCCPF = F.nrCGCCPF AND CONVERT(datetime, CONVERT(VARCHAR, FI.dtLimite, 101)) >= CONVERT(datetime, CONVERT(VARCHAR, GETDATE(), 101))"
                                glbSQL &= " WHERE right(replicate('0', 20) + ltrim(rtrim(str(F.nrCGCCPF, 14))), CASE WHEN F.inPessoaFisicaJuridica = 1 THEN 11 ELSE 14 END) @"
                                glbSQL = glbSQL & " ORDER BY F.numCGCCPF"
                            Else
                                glbSQL = "SELECT F.cdFornecedor, F.nmFantasia, STRING(IIF(F.inPessoaFisicaJuridica = '1', 11, 14) - LEN(TRIM(CSTR(F.nrCGCCPF))), '0') + TRIM(CSTR(F.nrCGCCPF)) as numCGCCPF, CASE WHEN FI.nrCGCCPF IS NULL THEN 0 ELSE 1 END AS bolImpedido, FI.dtLimite "
                                glbSQL &= " FROM FORNECEDOR F LEFT JOIN FORNECEDORIMPEDIDO FI ON FI.nrCGCCPF = F.nrCGCCPF AND CONVERT(datetime, CONVERT(VARCHAR, FI.dtLimite, 101)) >= CONVERT(datetime, CONVERT(VARCHAR, GETDATE(), 101))"
                                glbSQL &= " WHERE STRING(IIF(F.inPessoaFisicaJuridica = '1', 11, 14) - LEN(TRIM(CSTR(F.nrCGCCPF))), '0') + TRIM(CSTR(F.nrCGCCPF)) @"
                                glbSQL = glbSQL & " ORDER BY F.numCGCCPF"
                            End If

                    End Select

                    mvarSetFocus = -1 'Para setar o focus para o objeto letra selecionada

                Case "40" 'Fornecedor 
                    glbTituloConsulta = "Fornecedor"
                    glbNomeTabela = ""
                    glbRetorno = "cdFornecedor"
                    glbTamanhoColunas = ""

                    Select Case Val(funLeParametro("inTipoConsultaFornecedor"))
                        Case 0
                            glbTamanhoColunas = "11 100"
                            glbCampo = "cdFornecedor nmFantasia "
                            glbNomeColunas = "[Código] [Nome Fantasia]"
                            ' Case "40" hard-codes inPessoaFisicaJuridica = 2 in each mode instead
                            ' of reading glbInPessoaFisicaJuridica, so only type-2 suppliers are
                            ' listed. The @ marker sits mid-statement, just before ORDER BY.
                            glbSQL = "SELECT cdFornecedor, nmFantasia FROM Fornecedor WHERE inPessoaFisicaJuridica =2 and nmFantasia @ ORDER BY Fornecedor.nmFantasia"

                        Case 1
                            glbTamanhoColunas = "11 100"
                            glbCampo = "cdFornecedor nmFornecedor "
                            glbNomeColunas = "[Código] [Razão Social]"
                            glbSQL = "SELECT cdFornecedor, nmFornecedor FROM Fornecedor WHERE inPessoaFisicaJuridica =2 AND nmFornecedor @ ORDER BY Fornecedor.nmFornecedor"

                        Case 2
                            glbTamanhoColunas = "11 27 100"
                            glbCampo = "cdFornecedor @nrCGCCPF nmFantasia"
                            glbNomeColunas = "[Código] [CNPJ] [Nome Fantasia]"

                            If glbPlataforma = ModoDispositivo.ServidorWeb Then
                                ' With the type fixed at 2, the padding width is always 14:
                                ' 1234567000190 becomes "01234567000190". The computed column is
                                ' returned under the name nrCGCCPF.
                                glbSQL = "SELECT cdFornecedor, nmFantasia, right(replicate('0', 20) + ltrim(rtrim(str(nrCGCCPF, 14))), 14) AS nrCGCCPF" _
                                    & " FROM Fornecedor WHERE   inPessoaFisicaJuridica = 2 AND " _
                                    & " right(replicate('0', 20) + ltrim(rtrim(str(nrCGCCPF, 14))), 14)" _
                                    & " @ ORDER BY right(replicate('0', 20) + ltrim(rtrim(str(nrCGCCPF, 14))), 14)"
                            Else
                                ' The WHERE admits only type 2, so IIF always picks 14 and the
                                ' CASE always takes its first branch.
                                glbSQL = "SELECT cdFornecedor, nmFantasia, (case when inPessoaFisicaJuridica in (1,2) then STRING(IIF(inPessoaFisicaJuridica = '1', 11, 14) - LEN(TRIM(CSTR(nrCGCCPF))), '0') + TRIM(CSTR(nrCGCCPF)) else nrDocumentoEstrangeiro end) as numCGCCPF " _
                                    & " FROM Fornecedor WHERE    inPessoaFisicaJuridica =2 AND " _
                                    & " STRING(IIF(inPessoaFisicaJuridica = '1', 11, 14) - LEN(TRIM(CSTR(nrCGCCPF))), '0') + TRIM(CSTR(nrCGCCPF))" _
                                    & " @ ORDER BY Fornecedor.numCGCCPF"
                            End If

                            frmConsultaTabela.Width = 8000

                    End Select

                    mvarSetFocus = -1 'Para setar o focus para o objeto letra selecionada

                Case "44" 'Decreto
                    glbTituloConsulta = "Consulta Decreto Municipal"
                    glbNomeTabela = "decreto"
                    glbCampo = "cdDecreto @dtDecreto dtFimVigencia"
                    glbNomeColunas = "[Código] [Data do Decreto] [Final da Vigência] "
                    glbTamanhoColunas = "[06] [10] [10]"
                    glbRetorno = "CdDecreto"
                    glbTamanhoColunas = ""
                    glbSQL = "Select CdDecreto, DtDecreto, DtFimVigencia from Decreto Order by CdDecreto"

                Case "32" 'Requisição
                    glbTituloConsulta = "Requisição"
                    glbNomeTabela = "ProcessoPesquisa"
                    glbCampo = "cdUnidadeGestora dtAnoPesquisa nrPesquisa Processo @daPesquisa"
                    glbNomeColunas = "[UG] [Ano] [Número] [Processo] [Objeto]"
                    glbTamanhoColunas = "[06] [06] [10] [18] [200]"
                    glbRetorno = "nrPesquisa"

                    ' The flag is set and tested at once, so width 9000 is applied inside the
                    ' branch. It is then cleared at the end so the same check after the outer
                    ' Select does not run a second time.
                    mvarSetFocus = -1

                    If mvarSetFocus Then
                        If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then

                            frmConsultaTabela.Width = 9000

                        End If

                    End If

                    mvarSetFocus = 0 'Para setar o focus para o objeto letra selecionada

                Case "2" 'Consulta Pesquisa
                    glbTituloConsulta = "Consulta de Pesquisas"
                    glbNomeTabela = "ProcessoPesquisa"
                    glbCampo = "dtAnoPesquisa nrPesquisa Pesquisa"
                    glbNomeColunas = "[Ano] [Número] [Objeto]"
                    glbTamanhoColunas = "[06] [10] [200]"
                    glbRetorno = "nrPesquisa"

                    mvarSetFocus = -1

                    If mvarSetFocus Then
                        ' As in case "32", the dialog is widened only when the
                        ' "ConsultaBancoDados" temporary property is null.
                        If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                            frmConsultaTabela.Width = 9000
                        End If
                    End If

                    mvarSetFocus = 0 'Para setar o focus para o objeto letra selecionada

                Case "3" 'RelatorioParametrizado
                    glbTituloConsulta = "Consulta de Relatórios Parametrizados"
                    glbNomeTabela = "RelatorioParametrizado"
                    glbCampo = "cdRelatorio nmRelatorio"
                    glbSQL = "SELECT cdRelatorio, nmRelatorio FROM RelatorioParametrizado ORDER BY nmRelatorio"
                    glbNomeColunas = "[Código] [Nome Relatório]"
                    glbRetorno = "cdRelatorio"
                    glbTamanhoColunas = ""

                Case "4" 'DocumentoFormatado
                    glbTituloConsulta = "Documento Formatado"
                    glbNomeTabela = "DocumentoFormatado"
                    ' Here the first field, dsDocumento, carries the @ prefix and the code column
                    ' comes last, while glbRetorno still returns cdCodigo.
                    glbCampo = "@dsDocumento nmArquivo cdCodigo"
                    glbRetorno = "cdCodigo"
                    glbNomeColunas = "[Descrição] [Nome Externo] [Código]"
                    glbTamanhoColunas = "50 30 8"

                Case "5" 'Órgão
                    glbTituloConsulta = "Órgão"
                    glbNomeTabela = "Orgao"
                    glbRetorno = "cdorgao"
                    glbNomeColunas = "[Código] [Tipo] [Reduzido] [Nome]"
                    ' The Órgão fields are written in brackets, unlike the bare space-separated
                    ' lists of most branches. There are four fields and four captions, and the
                    ' widths are empty.
                    glbCampo = "[cdOrgao] [Nrnivel] [cdOrgaoReduzido] [naOrgao]"
                    glbTamanhoColunas = ""

                Case "45" 'Órgão
                    glbTituloConsulta = "Órgão"
                    glbNomeTabela = "Orgao"
                    ' glbRetorno can name more than one field, separated by spaces. Here both the
                    ' reduced code and the name are returned, as cases "7", "9", "10", "11" and
                    ' "68" do with their key fields.
                    glbRetorno = "cdOrgaoReduzido NaOrgao"
                    glbCampo = "[cdOrgao] [cdOrgaoReduzido] [naOrgao]"
                    glbNomeColunas = "[Código] [Reduzido] [Órgão]"
                    glbTamanhoColunas = "12 8 30"

                Case "6" 'Tipo Logradouro
                    glbTituloConsulta = "Tipo Logradouro"
                    glbTamanhoColunas = ""
                    glbNomeTabela = "TipoLogradouro"
                    glbCampo = "[CdTipoLogradouro] [NmTipoLogradouro]"
                    glbNomeColunas = "[Código] [Nome]"
                    glbRetorno = "CdTipoLogradouro"
                    ' This is the only branch that sets glbSQL to an empty string, so a statement
                    ' left from an earlier lookup is not passed on for this table.
                    glbSQL = ""

                Case "7" 'Bairro
                    glbTituloConsulta = "Bairro"
                    glbNomeTabela = "Bairro"
                    glbCampo = "cdPais cdUF cdMunicipio cdBairro @nmBairro"
                    glbNomeColunas = "[País] [UF] [Munícipio] [Codigo] [Descrição]"
                    glbTamanhoColunas = "6 4 9 8 30"
                    ' The return list is the full key (country, UF, municipality, neighbourhood),
                    ' in the same order as the first four fields of glbCampo.
                    glbRetorno = "cdPais cdUF cdMunicipio cdBairro"

                Case "8" 'Pais
                    glbTituloConsulta = "País"
                    glbNomeTabela = ""
                    glbCampo = "cdPais @nmPais sgPais"
                    glbNomeColunas = "[Código] [Descrição] [Sigla]"
                    glbTamanhoColunas = "6 40 5"
                    glbRetorno = "cdPais"
                    glbSQL = "SELECT * FROM Pais ORDER BY nmPais"

                Case "9" 'Unidade Federativa --> Estado
                    glbTituloConsulta = "Unidade Federativa"
                    glbNomeTabela = "UnidadeFederacao"
                    glbCampo = "cdPais cdUF sgUF @nmUF"
                    glbNomeColunas = "[Pais] [Código] [Sigla] [Descrição]"
                    glbTamanhoColunas = "6 6 5 40 "
                    glbRetorno = "cdPais cdUF"

                Case "10" 'LOGRADOURO
                    glbTituloConsulta = "Logradouro"
                    glbNomeTabela = "Logradouro"
                    glbCampo = "cdPais cdUF cdMunicipio CdLogradouro @NaLogradouro"
                    glbNomeColunas = "[País] [UF] [Munícipio] [Codigo] [Nome]"
                    glbTamanhoColunas = "6 4 9 8 30"
                    glbRetorno = "cdPais cdUF cdMunicipio cdLogradouro naLogradouro"

                Case "11" 'MUNICIPIO
                    glbTituloConsulta = "Município"
                    glbNomeTabela = "Municipio"
                    glbCampo = "cdPais cdUF cdMunicipio @nmMunicipio"
                    glbNomeColunas = "[País] [UF] [Código] [Descrição]"
                    glbTamanhoColunas = "6 4 8 40"
                    glbRetorno = "cdPais cdUF cdMunicipio"

                Case "13" 'Classificação
                    glbTituloConsulta = "Classificação"
                    glbNomeTabela = ""
                    glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
                    glbNomeColunas = "[Código] [Reduzido] [Descrição]"
                    glbTamanhoColunas = "12 9 50"
                    glbRetorno = "cdClassificacao"
                    ' The @ search compares dsClassificacao, while rows are ordered by
                    ' cdClassificacao. Cases "14", "15", "16", "17" and "18" reuse this shape with
                    ' Classificacao_Bens or Classificacao_Obras, or return cdClasseReduzido
                    ' instead.
                    glbSQL = "SELECT cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao where dsClassificacao @ ORDER BY cdClassificacao"
                    mvarSetFocus = -1 'Para setar o focus para o objeto letra selecionada

                Case "15" 'Classificação Bens Patrimoniais
                    glbTituloConsulta = "Classificação (Bens Patrimoniais)"
                    glbNomeTabela = ""
                    glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
                    glbNomeColunas = "[Código] [Reduzido] [Descrição]"
                    glbTamanhoColunas = "15 9 30"
                    glbRetorno = "cdClassificacao"
                    glbSQL = "SELECT cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao_Bens where dsClassificacao @ ORDER BY cdClassificacao"

                Case "16" ' Obras e Serviços
                    glbTituloConsulta = "Classificação (Obra e Serviços)"
                    glbNomeTabela = ""
                    glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
                    glbNomeColunas = "[Código] [Reduzido] [Descrição]"
                    glbTamanhoColunas = "15 9 30"
                    glbRetorno = "cdClassificacao"
                    glbSQL = "SELECT cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao_Obras where dsClassificacao @ ORDER BY cdClassificacao"

                Case "19" 'Unidade Medida
                    glbTituloConsulta = "Unidade Medida"
                    glbNomeTabela = ""
                    glbCampo = "cdUnidadeMedida sgUnidadeMedida dsUnidadeMedida"
                    glbNomeColunas = "[Código] [Sigla] [Descrição]"
                    glbTamanhoColunas = ""
                    glbRetorno = "cdUnidadeMedida"
                    glbSQL = "SELECT cdUnidadeMedida, dsUnidadeMedida, sgUnidadeMedida FROM UnidadeMedida where dsUnidadeMedida @ ORDER BY dsUnidadeMedida"

                Case "20" 'Materiais
                    glbTituloConsulta = "Material"
                    glbNomeTabela = ""
                    glbCampo = "cdMaterial sgUnidadeMedida @dsMaterial"
                    glbNomeColunas = "[Código] [Und] [Descrição]"
                    glbTamanhoColunas = "[8] [4] [@100]"
                    glbRetorno = "cdMaterial"
                    ' Produto and UnidadeMedida are joined through the WHERE clause. tpMaterial is
                    ' 1 for this lookup, 2 for case "22" and 3 for case "23", all on the same
                    ' Produto table.
                    glbSQL = "SELECT Produto.cdMaterial, UnidadeMedida.sgUnidadeMedida, "

                    glbSQL = glbSQL & " Produto.dsMaterial "

                    glbSQL = glbSQL & " FROM Produto, UnidadeMedida"
                    glbSQL = glbSQL & " WHERE Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida"
                    glbSQL = glbSQL & " AND Produto.tpMaterial = 1"
                    glbSQL = glbSQL & " AND Produto.dsMaterial @ ORDER BY Produto.daMaterial "

                    mvarSetFocus = -1 'Para setar o focus para o objeto letra selecionada

                Case "22" 'Bens Patrimoniais diferentes de Materiais
                    glbTituloConsulta = "Bem Patrimonial"
                    glbNomeTabela = ""
                    glbCampo = "cdMaterial @dsMaterial"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "[8] [@100]"
                    glbRetorno = "cdMaterial"
                    glbSQL = "SELECT cdMaterial, dsMaterial FROM Produto "
                    glbSQL = glbSQL & " WHERE tpMaterial = 2 "
                    glbSQL = glbSQL & " AND dsMaterial @ ORDER BY daMaterial"

                    mvarSetFocus = -1 'Para setar o focus para o objeto letra selecionada

                Case "23" 'Obras e Serviços
                    glbTituloConsulta = "Obras e Serviços"
                    glbNomeTabela = ""
                    glbCampo = "cdMaterial @dsMaterial"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "[8] [@100]"
                    glbRetorno = "cdMaterial"
                    glbSQL = "SELECT cdMaterial, dsMaterial FROM Produto "
                    glbSQL = glbSQL & " WHERE tpMaterial = 3 "
                    glbSQL = glbSQL & " AND dsMaterial @ ORDER BY daMaterial"

                Case "14" 'Classificação código Reduzido
                    glbTituloConsulta = "Classificação (Código Reduzido)"
                    glbNomeTabela = ""
                    glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
                    glbNomeColunas = "[Código] [Reduzido] [Descrição]"
                    glbTamanhoColunas = "15 9 30"
                    glbRetorno = "cdClasseReduzido"
                    glbSQL = "SELECT cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao where dsClassificacao @ ORDER BY cdClassificacao"

                Case "17"
                    glbTituloConsulta = "Classificação(Reduzido) - Bens Patrimoniais"
                    glbNomeTabela = ""
                    glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
                    glbNomeColunas = "[Código] [Reduzido] [Descrição]"
                    glbTamanhoColunas = "15 9 30"
                    glbRetorno = "cdClasseReduzido"
                    glbSQL = "SELECT cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao_Bens where dsClassificacao @ ORDER BY cdClassificacao"

                Case "18"
                    glbTituloConsulta = "Classificação(Reduzido) - Obras e Serviços"
                    glbNomeTabela = ""
                    glbCampo = "cdClassificacao cdClasseReduzido dsClassificacao"
                    glbNomeColunas = "[Código] [Reduzido] [Descrição]"
                    glbTamanhoColunas = "15 9 30"
                    glbRetorno = "cdClasseReduzido"
                    glbSQL = "SELECT cdClassificacao, cdClasseReduzido, dsClassificacao FROM Classificacao_Obras where dsClassificacao @ ORDER BY cdClassificacao"

                ' Only the table name and fields are set. glbSQL is not assigned, so any filtering
                ' depends on the statement present before the call.
                Case "36" 'Produto com tpMaterial diferente 1 e 3
                    glbTituloConsulta = "Produto"
                    glbNomeTabela = "Produto"
                    glbCampo = "cdMaterial @dsMaterial"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "[10] [@80]"
                    glbRetorno = "cdMaterial"

                    mvarSetFocus = -1

                Case "24" 'Produção

                    glbTituloConsulta = "Produto"
                    glbNomeTabela = ""
                    glbCampo = "cdMaterial sgUnidadeMedida @dsMaterial"
                    glbNomeColunas = "[Código] [Unid.] [Descrição]"
                    glbTamanhoColunas = "[8] [5] [@100]"
                    glbRetorno = "cdMaterial"
                    glbSQL = "SELECT Produto.cdMaterial, Produto.dsMaterial, UnidadeMedida.sgUnidadeMedida "

                    glbSQL = glbSQL & " FROM Produto, UnidadeMedida"
                    glbSQL = glbSQL & " WHERE Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida"
                    glbSQL = glbSQL & " AND Produto.dsMaterial @ ORDER BY Produto.daMaterial"

                    mvarSetFocus = -1 'Para setar o focus para o objeto letra selecionada

                Case "31"

                    glbTituloConsulta = "Produto"
                    glbNomeTabela = ""
                    glbCampo = "cdMaterial sgUnidadeMedida dsMaterial"
                    glbNomeColunas = "[Código] [Unid.] [Descrição]"
                    glbTamanhoColunas = "[8] [5] [@100]"
                    glbRetorno = "cdMaterial"

                    'Contanto não havcer um SQL definiudo quer dizer que não veio da programação. Quer dizer que
                    'não há filtro por isso estva aparecendo todos os códigos inclusive os bloqueados.
                    'entãos será para só fazer este SELECT padão se não houver SQL definido e se o
                    ' sistema já estiver 2 integrados com o Comprar Com.
                    If Trim(glbSQL) = "" Then
                        ' glbSQL is rebuilt only when it arrived blank. A non-blank statement
                        ' prepared before the call is kept and extended, so it must already
                        ' contain a WHERE clause, since the lines below append AND conditions.
                        glbSQL = "SELECT Produto.cdMaterial, UnidadeMedida.sgUnidadeMedida, Produto.dsMaterial "
                        glbSQL = glbSQL & " FROM Produto, UnidadeMedida"
                        glbSQL = glbSQL & " WHERE Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida"
                    End If

                    ' When the integration flag is on, products with inBloqueio 0 or NULL remain
                    ' and any other value hides the product.
                    If Global.[AS].Comum.modXLIB.glbInIntegradoCM Then
                        glbSQL = glbSQL & " AND (Produto.inBloqueio = 0 OR Produto.inBloqueio IS NULL)"
                    End If

                    ' The @ marker comes last with no ORDER BY, so a statement supplied beforehand
                    ' must not end with its own ORDER BY; otherwise the AND conditions would
                    ' follow it.
                    glbSQL = glbSQL & " AND Produto.dsMaterial @"

                    mvarSetFocus = -1 'Para setar o focus para o objeto letra selecionada

                ' No widths and no SQL are set here, so glbTamanhoColunas and glbSQL keep their
                ' earlier values.
                Case "28" 'Autorização de Compras (Instrumento Contratual)

                    glbTituloConsulta = "Autorização de Compras"
                    glbNomeTabela = ""
                    glbCampo = "dtAnoInstrumentoContratual nrInstrumentoContratual dtAnoProcesso nrProcesso"
                    glbNomeColunas = "[Ano] [Autorizacao] [Ano] [Processo]"
                    glbRetorno = "nrInstrumentoContratual"

                 'Cláusula de Prorrogação
                Case "33"
                    glbTituloConsulta = "Cláusula de Prorrogação"
                    glbNomeTabela = "ClausulaProrrogacao"
                    glbCampo = "CdClausulaProrrogacao DsClausulaProrrogacao"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "CdClausulaProrrogacao"
                    glbTamanhoColunas = ""
                    glbSQL = "select CdClausulaProrrogacao,DsClausulaProrrogacao from ClausulaProrrogacao order by DsClausulaProrrogacao"

                Case "34" 'Usuario
                    glbTituloConsulta = "Consulta de Usuários"
                    glbNomeTabela = "Usuario"
                    glbCampo = "cdUsuario NmUsuario"
                    glbNomeColunas = "[Código] [Nome Abreviado]"
                    glbTamanhoColunas = "[10] [30]"
                    glbRetorno = "cdUsuario"
                    glbSQL = "select cdUsuario, NmUsuario from Usuario order by NmUsuario"

                Case "35" 'Tramite Roteiro
                    glbTituloConsulta = "Consulta de Tramites"
                    glbNomeTabela = "TramiteRoteiro"
                    glbCampo = "cdRoteiro dsTramite"
                    glbNomeColunas = "[Roteiro] [Descrição Trâmite]"
                    glbTamanhoColunas = "[30] [30]"
                    glbRetorno = "nrOrdemTramite"
                    ' The nested IIF turns the numeric cdRoteiro into the description of the
                    ' matching enuRoteiro member. Each level tests one member value, converted
                    ' with CShort, and otherwise falls through to the next, ending in ''. If
                    ' cdRoteiro equals the Pregao value, the first two tests fail and the third
                    ' returns the Pregao description.
                    glbSQL = "select " _
                         & "iif(cdRoteiro = " & CShort(clsTramiteProcessoService.enuRoteiro.Requisicao) _
                         & ", '" & clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuRoteiro.Requisicao) & "'"
                    glbSQL &= ",iif(cdRoteiro = " & CShort(clsTramiteProcessoService.enuRoteiro.Dispensavel) _
                         & ", '" & clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuRoteiro.Dispensavel) & "'"
                    glbSQL &= ",iif(cdRoteiro = " & CShort(clsTramiteProcessoService.enuRoteiro.Pregao) _
                         & ", '" & clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuRoteiro.Pregao) & "'"
                    glbSQL &= ",iif(cdRoteiro = " & CShort(clsTramiteProcessoService.enuRoteiro.PregaoRegistroPreco) _
                         & ", '" & clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuRoteiro.PregaoRegistroPreco) & "'"
                    glbSQL &= ",iif(cdRoteiro = " & CShort(clsTramiteProcessoService.enuRoteiro.Licitatorio) _
                         & ", '" & clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuRoteiro.Licitatorio) & "'"
                    glbSQL &= ",iif(cdRoteiro = " & CShort(clsTramiteProcessoService.enuRoteiro.LicitatorioLei14133) _
                        & ", '" & clsEnumValueUtils.BuscaDescricao(clsTramiteProcessoService.enuRoteiro.LicitatorioLei14133) & "'"
                    ' Six IIF calls are opened above. ",'')" closes the innermost and the five
                    ' parentheses close the other five, so adding a roteiro means one more IIF
                    ' line and one more closing parenthesis here.
                    glbSQL &= ",'')" & "))))) as cdRoteiro, "
                    glbSQL &= " nrOrdemTramite, dsTramite from TramiteRoteiro "

                    ' The roteiro filter is added only when glbItemSelect is non-zero. With 0, the
                    ' trámites of every roteiro are listed, ordered by roteiro and then by
                    ' nrOrdemTramite.
                    If glbItemSelect <> 0 Then
                        glbSQL &= " where cdRoteiro = " & glbItemSelect
                    End If

                    glbSQL &= " order by cdRoteiro, nrOrdemTramite "

                Case "37" 'Tipo de Concessão
                    glbTituloConsulta = "Tipo de Concessão"
                    glbNomeTabela = ""
                    glbCampo = "cdTipoConcessao dsTipoConcessao"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "8 50"
                    glbRetorno = "cdTipoConcessao"
                    glbSQL = "SELECT cdTipoConcessao, dsTipoConcessao FROM TipoConcessao WHERE dsTipoConcessao @ ORDER BY cdTipoConcessao"

                Case "38" ' Unidade Gestora
                    glbTituloConsulta = "Consulta de Unidade Gestora"
                    glbNomeTabela = "UnidadeGestora"
                    glbCampo = "CdUnidadeGestora DsUnidadeGestora"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = ""
                    glbRetorno = "CdUnidadeGestora"
                    ' Right('0000' + code, 4) left-pads the unit code to four digits: 12 becomes
                    ' "0012" and 1234 stays "1234".
                    glbSQL = "SELECT Right('0000' + Cast(UG.cdunidadegestora AS VARCHAR(4)),4) AS cdUnidadeGestora,"
                    glbSQL &= " UG.DsUnidadeGestora from UnidadeGestora UG"
                    ' The correlated subquery keeps, for each unit, only the row of the latest
                    ' year not after glbExercicio. With rows for years Y-2, Y and Y+1 and
                    ' glbExercicio = Y, only the year-Y row is shown. A unit whose rows all lie
                    ' after glbExercicio gets a NULL maximum and is not listed.
                    glbSQL &= " WHERE UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
                    glbSQL &= "                   WHERE UG2.cdunidadegestora =  UG.cdunidadegestora"
                    glbSQL &= "                   AND UG2.dtAno <= " & glbExercicio
                    glbSQL &= "                  )"
                    glbSQL &= " order by UG.CdUnidadeGestora"

                Case "39" 'Conta Contábil
                    glbTituloConsulta = "Consulta Conta Extraorçamentária"
                    glbNomeTabela = "ContaContabil"
                    glbCampo = "cdContaContabil idContaContabil NivelContabil dsContaContabil"
                    glbNomeColunas = "[Código] [Tipo] [Classificação] [Descrição]"
                    glbTamanhoColunas = "[8] [6] [20] [200]"
                    glbRetorno = "cdContaContabil"

                ' Case "48" shares its fields and captions with "39", but glbNomeTabela points at
                ' CONTACONTABILEXTRAORCAMENTARIA instead of ContaContabil.
                Case "48" 'Conta Contábil
                    glbTituloConsulta = "Consulta Conta Extraorçamentária"
                    glbNomeTabela = "CONTACONTABILEXTRAORCAMENTARIA"
                    glbCampo = "cdContaContabil idContaContabil NivelContabil dsContaContabil"
                    glbNomeColunas = "[Código] [Tipo] [Classificação] [Descrição]"
                    glbTamanhoColunas = "[8] [6] [20] [200]"
                    glbRetorno = "cdContaContabil"

                ' This is the only text key. It uses the same Logradouro table as case "10", but
                ' shows only code and name and returns just CdLogradouro instead of the full key.
                Case "Logradouro"
                    glbTituloConsulta = "Logradouro"
                    glbNomeTabela = "Logradouro"
                    glbCampo = "cdLogradouro naLogradouro "
                    glbRetorno = "CdLogradouro"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "7 55"

                Case "42" 'Local de Entrega
                    glbTituloConsulta = "Local de Entrega"
                    glbNomeTabela = "LOCALENTREGA"
                    glbCampo = "cdLocalEntrega dsLocalEntrega"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "8 50"
                    glbRetorno = "cdLocalEntrega"
                    glbSQL = "SELECT cdLocalEntrega, dsLocalEntrega FROM LocalEntrega ORDER BY dsLocalEntrega"

                Case "66"
                    glbTituloConsulta = "Natureza do Crédito"
                    glbNomeTabela = ""
                    glbCampo = "cdNaturezaCredito @dsNaturezaCredito"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdNaturezaCredito"
                    glbTamanhoColunas = "8 50"
                    glbSQL = "SELECT * FROM NaturezaCredito ORDER BY dsNaturezaCredito"

                Case "70"
                    glbTituloConsulta = "Categoria"
                    glbNomeTabela = ""
                    glbCampo = "cdCategoria dsCategoria"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = ""
                    glbRetorno = "cdCategoria"
                    glbSQL = "SELECT * FROM Categoria ORDER BY dsCategoria"

                Case "47" 'Almoxarifados
                    glbTituloConsulta = "Almoxarifados"
                    glbNomeTabela = ""
                    glbCampo = "CdUnidadeGestora cdAlmoxarifado dsAlmoxarifado "
                    glbNomeColunas = "[UG] [Código] [Descrição] "
                    glbTamanhoColunas = "[6] [14] [30] "
                    glbRetorno = "cdAlmoxarifado"
                    glbSQL = "SELECT Right('0000' + Cast(cdunidadegestora AS VARCHAR(4)),4) AS cdUnidadeGestora,"
                    glbSQL &= " cdAlmoxarifado, dsAlmoxarifado from Almoxarifado"
                    ' The list is restricted to the almoxarifados of the unit in glbUG. glbUG must
                    ' hold a numeric value, since it is concatenated without quotes.
                    glbSQL &= " Where cdUnidadeGestora = " & glbUG

                Case "49" 'Parametrização das aprovações de trâmites
                    glbTituloConsulta = "Parametrização das Aprovações de Trâmites"
                    glbNomeTabela = ""
                    glbCampo = "@dtVigencia dtVigenciaAte "
                    glbNomeColunas = "[De] [Até]"
                    glbTamanhoColunas = "[30] [30]"
                    glbRetorno = "dtVigencia"

                Case "68"
                    glbTituloConsulta = "Quadro Societário"
                    glbNomeTabela = "FornecedorQuadroSocietario"
                    glbCampo = "@dtVigenciaInicial dtVigenciaFinal dsTpRegistro nrRegistro dtRegistro"
                    glbRetorno = "dtVigenciaInicial dtVigenciaFinal"

                    glbSQL = "SELECT FornecedorQuadroSocietario.dtVigenciaInicial "
                    glbSQL &= " , FornecedorQuadroSocietario.dtVigenciaFinal "
                    glbSQL &= " , dsTpRegistro "
                    glbSQL &= " , nrRegistro "
                    glbSQL &= " , dtRegistro "
                    glbSQL &= " FROM FornecedorQuadroSocietario "
                    glbSQL &= " INNER JOIN FornecedorQuadroTiposRegistros "
                    glbSQL &= "         ON FornecedorQuadroTiposRegistros.cdTpRegistro = FornecedorQuadroSocietario.cdTpRegistro "
                    ' Register types are taken for the state code that funRetornacdUF derives from
                    ' glbUF.Value. Because this is an inner join, only rows whose register type is
                    ' defined for that state appear.
                    glbSQL &= "        AND FornecedorQuadroTiposRegistros.cdUF = " & funRetornacdUF(glbUF.Value)

                    ' With an empty glbItemSelect no WHERE is added, and the quadro of every
                    ' supplier is listed.
                    If glbItemSelect <> "" Then
                        glbSQL &= " WHERE cdFornecedor = " & glbItemSelect
                    End If

                    glbSQL = glbSQL & " ORDER BY FornecedorQuadroSocietario.dtVigenciaInicial"

                    glbNomeColunas = "[Vigência Inicial]" _
                                  & "[Vigência Final]" _
                                  & "[Tipo de Registro]" _
                                  & "[Número do Registro]" _
                                  & "[Data do Registro]"

                    glbTamanhoColunas = "16 12 30 17 14"

                    ' This branch leaves mvarSetFocus at 0, so the width rule after the Select is
                    ' skipped and 8700 stands.
                    frmConsultaTabela.Width = 8700

                Case "50" 'Orgão de Publicação
                    glbTituloConsulta = "Órgão de Publicação"
                    glbNomeTabela = ""
                    glbCampo = "cdFornecedor @nmFornecedor dtVigencia idSituacao"
                    glbRetorno = "dtVigencia"
                    glbNomeColunas = "[Código do Fornecedor] [Razão Social] [Vigência] [Situação]"
                    glbTamanhoColunas = "18 40 12 12"
                    glbSQL = "Select OrgaoOficialPublicacao.cdFornecedor, nmFornecedor, dtVigencia, "
                    ' idSituacao 0 shows 'Ativado'. Any other value shows 'Desativado', and so
                    ' does NULL, because a NULL comparison is never true.
                    glbSQL &= " CASE WHEN idSituacao = 0 THEN 'Ativado' ELSE 'Desativado' END as idSituacao"
                    glbSQL &= " FROM OrgaoOficialPublicacao"
                    glbSQL &= " INNER JOIN Fornecedor on Fornecedor.cdFornecedor = OrgaoOficialPublicacao.cdFornecedor"
                    ' Rows are limited to the single supplier held in glbCdOrgaoOficial, so rows
                    ' differ only by vigência; glbRetorno returns dtVigencia to tell them apart.
                    glbSQL &= " WHERE OrgaoOficialPublicacao.cdFornecedor = " & glbCdOrgaoOficial

                    frmConsultaTabela.Width = 8100

                Case "55" 'Produto material tabela de preço
                    glbTituloConsulta = "Materiais da Tabela de Preço"
                    glbNomeTabela = ""
                    glbCampo = "cdMaterial dsMaterial"
                    glbRetorno = "cdMaterial"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "10 40"

                    ' There is no WHERE, no @ marker and no ORDER BY, so every Produto row is
                    ' listed in the order the database returns it.
                    glbSQL = " SELECT cdMaterial, dsMaterial FROM PRODUTO "

                    frmConsultaTabela.Width = 9900

                Case "57" 'Fabricante do Produto
                    glbTituloConsulta = "Fabricante"
                    glbNomeTabela = ""
                    glbCampo = "cdFabricante @dsFabricante nrCNPJ"
                    glbRetorno = "cdFabricante"
                    glbNomeColunas = "[Código] [Descrição] [CNPJ]"
                    glbTamanhoColunas = "10 60 10"

                    ' The stored CNPJ is formatted as NN.NNN.NNN/NNNN-NN by left-padding the
                    ' bigint to 14 digits and taking substrings at positions 1, 3, 6, 9 and 13.
                    ' For 1234567000190, the padded text "01234567000190" becomes
                    ' "01.234.567/0001-90".
                    glbSQL = " SELECT cdFabricante, dsFabricante,"
                    glbSQL &= "  SUBSTRING(REPLICATE('0', 14 - LEN(CAST(nrCNPJ AS BIGINT))) +"
                    glbSQL &= "                               CAST(ABS(CAST(nrCNPJ AS BIGINT)) AS VARCHAR (14)), 1, 2)"
                    glbSQL &= "                     + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(nrCNPJ AS BIGINT))) +"
                    glbSQL &= "                                       CAST(ABS(CAST(nrCNPJ AS BIGINT)) AS VARCHAR(14)), 3, 3)"
                    glbSQL &= "                     + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(nrCNPJ AS BIGINT))) +"
                    glbSQL &= "                                       CAST(ABS(CAST(nrCNPJ AS BIGINT)) AS VARCHAR(14)), 6, 3)"
                    glbSQL &= "                     + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(nrCNPJ AS BIGINT))) +"
                    glbSQL &= "                                       CAST(ABS(CAST(nrCNPJ AS BIGINT)) AS VARCHAR(14)), 9, 4)"
                    glbSQL &= "                     + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(nrCNPJ AS BIGINT))) +"
                    glbSQL &= "                                       CAST(ABS(CAST(nrCNPJ AS BIGINT)) AS VARCHAR(14)), 13, 2)"
                    glbSQL &= "  AS nrCNPJ FROM Fabricante "

                    frmConsultaTabela.Width = 9000

                Case "59" 'Ordenador
                    glbTituloConsulta = "Ordenador"
                    glbNomeTabela = "OrdenadorDespesa"
                    glbCampo = "cdOrdenador @nmOrdenador"
                    glbNomeColunas = "[Código] [Nome do Ordenador]"
                    glbRetorno = "CdOrdenador"
                    ' Assigning Nothing to a String gives a null reference rather than "". VB's =
                    ' operator treats the two as equal, but calling a string method on a null
                    ' reference throws a NullReferenceException.
                    glbTamanhoColunas = Nothing
                    glbSQL = "SELECT cdOrdenador, nmOrdenador FROM OrdenadorDespesa"

            End Select

            ' This is the shared width rule. Branches that left mvarSetFocus non-zero get width
            ' 9000, unless the "ConsultaBancoDados" temporary property holds a value; in that case
            ' the width set by the branch, or the form's current width, is kept.
            If mvarSetFocus Then
                If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then

                    frmConsultaTabela.Width = 9000

                End If
            End If

            ' All branches converge here. Only the mode string and glbSQL are passed as arguments;
            ' the title, fields, captions, widths and return fields travel only through the
            ' globals assigned above.
            supConsultaTabela2(bolConsultaExterna, glbSQL, 0, Nothing)

            ' This line runs only if supConsultaTabela2 returns without throwing; otherwise the
            ' Catch restores the pointer.
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch exErro As System.Exception

            Screen6.MousePointer = MousePointerConstants.vbDefault


            ' The exception object itself is not used. The message comes from the VB Err object
            ' through supRetornaErroTraduzido and is shown with vbCritical. The error is not
            ' rethrown, so the caller continues as if the lookup had completed.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

End Module
