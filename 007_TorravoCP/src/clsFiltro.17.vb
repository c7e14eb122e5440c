' Builds SQL filter fragments for a query from the values a user entered in a filter, one method
' per kind of filter. FugRetornaSQLFiltroCampo walks CamposUtilizadosNoFiltro and keeps one SQL
' row per field id in a temporary two-column container. It grows that row as repeated values for
' the same field arrive, then wraps some rows in EXISTS subqueries against the PPA database before
' joining every row into one string. The deduction and legal-basis methods instead turn lists
' already formatted by funRetornaValorInformadoDeducao and funRetornaValorInformado into IN
' clauses. funLiteralSQL doubles quotes in values placed inside SQL string literals.
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsFiltro
    Implements IDisposable

    ''' <summary>
    ''' Returns the AND-prefixed SQL for the single field parCampoInformado, or an empty string when
    ''' there is no field collection or a nature code fails its mask check. Items for other fields
    ''' are passed over, so each row added by the Select Case carries parCampoInformado's id.
    ''' </summary>
    Public Function FugRetornaSQLFiltroCampo(parTabelaPrincipal As String, parCampoInformado As enuCamposDoFiltro) As String
        ' In-memory table with idCampo and dsSQL columns; Locate positions the current row, so the
        ' FieldByName edits that follow change the located or newly inserted row.
        Dim vsSECamposFiltro As New SULibrary.clsContainer
        Dim vsTextoComplementar As VBLibrary.AutoStringBuilder, vsTabelaPrincipal As String, vbsPreenchouAlgoNoFiltro As String
        Dim viCamposFiltro As Short, vcComandoSQLCampo As clsFiltroRegistro, vsComplementoSQL As String
        Dim vsCodigoNatureza As String

        ' Default result, kept by every early Exit Function.
        FugRetornaSQLFiltroCampo = ""

        vsTabelaPrincipal = parTabelaPrincipal

        vsSECamposFiltro.AddField("idCampo", SULibrary.enuContainerDataType.[Integer])
        vsSECamposFiltro.AddField("dsSQL", SULibrary.enuContainerDataType.[String])

        vbsPreenchouAlgoNoFiltro = ""
        ' Runs before CamposUtilizadosNoFiltro is read below.
        funGeraWhere(vbsPreenchouAlgoNoFiltro, enuCamposDoFiltro.CodigoOrgao, False, "", enuFormulario.PrimeiraTela)

        If CamposUtilizadosNoFiltro Is Nothing Then
            Exit Function
        End If

        ' The collection is indexed from 1.
        For viCamposFiltro = 1 To CamposUtilizadosNoFiltro.Count
            vcComandoSQLCampo = CamposUtilizadosNoFiltro.Item(viCamposFiltro)
            ' A field with its own prefix uses that prefix with the dot removed as its table
            ' alias, otherwise the caller's table; the parameter is overwritten on each pass, so
            ' after the loop it holds the alias chosen for the last item.
            If vcComandoSQLCampo.Campo.PrefixoCampo <> "" Then
                parTabelaPrincipal = Replace(vcComandoSQLCampo.Campo.PrefixoCampo, ".", "")
            Else
                parTabelaPrincipal = vsTabelaPrincipal
            End If
            If parCampoInformado = vcComandoSQLCampo.Campo.idCampo Then
                ' Fields with a service object build their own condition into the same container
                ' and skip the hard-coded cases below.
                If Not vcComandoSQLCampo.Campo.campoFiltroServico Is Nothing Then
                    vcComandoSQLCampo.Campo.campoFiltroServico.MontarCondicaoSQL(GARMETIX.Financeira.Dominio.TipoConsultaFiltro.cfPadrao, parTabelaPrincipal, vcComandoSQLCampo.ConteudoFormatado, vsSECamposFiltro)
                Else
                    Select Case vcComandoSQLCampo.Campo.idCampo
                        Case enuCamposDoFiltro.NaturezaDaReceita, enuCamposDoFiltro.NaturezaDaReceitaAccordion
                            vsCodigoNatureza = vcComandoSQLCampo.ConteudoFormatado
                            ' A failed mask check abandons the whole result, including rows
                            ' already built for earlier values.
                            If funFormataMascaraNivel(enuCamposDoFiltro.NaturezaDaReceita, vsCodigoNatureza) = False Then
                                FugRetornaSQLFiltroCampo = ""
                                Exit Function
                            End If
                            ' X placeholders become the SQL LIKE single-character wildcard, and
                            ' the trailing % below matches deeper levels, so the masked code 1.2.X
                            ' becomes like '1.2._%'.
                            vsCodigoNatureza = Replace(vsCodigoNatureza, "X", "_")
                            If vsSECamposFiltro.Locate("idCampo", vcComandoSQLCampo.Campo.idCampo) = False Then
                                vsSECamposFiltro.Insert()
                                vsSECamposFiltro.FieldByName("idCampo").AsInteger = vcComandoSQLCampo.Campo.idCampo
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = " AND NaturezaReceitaPai.cdNaturezaReceita like '" & funLiteralSQL(vsCodigoNatureza) & "%'"
                            Else
                                ' Second value: the opening text still matches, so it gains "("
                                ' and the new value is appended as "or ... like '...%')". Third
                                ' value: the inserted "(" breaks that match, so the else branch
                                ' strips the closing ")" and the append puts it back, giving one
                                ' parenthesised OR group for all values.
                                If InStr(1, vsSECamposFiltro.FieldByName("dsSQL").AsString, "AND NaturezaReceitaPai.cdNaturezaReceita like") > 0 Then
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, "AND NaturezaReceitaPai.cdNaturezaReceita like", "AND (NaturezaReceitaPai.cdNaturezaReceita like ")
                                Else
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, ")", "")
                                End If
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = vsSECamposFiltro.FieldByName("dsSQL").AsString & " or NaturezaReceitaPai.cdNaturezaReceita like '" & funLiteralSQL(vsCodigoNatureza) & "%')"
                            End If

                        ' Same OR-group building as the revenue nature above, against the expense
                        ' nature parent table.
                        Case enuCamposDoFiltro.NaturezaDespesa, enuCamposDoFiltro.NaturezadaDespesaAccordion
                            vsCodigoNatureza = vcComandoSQLCampo.ConteudoFormatado
                            If funFormataMascaraNivel(enuCamposDoFiltro.NaturezaDespesa, vsCodigoNatureza) = False Then
                                FugRetornaSQLFiltroCampo = ""
                                Exit Function
                            End If
                            vsCodigoNatureza = Replace(vsCodigoNatureza, "X", "_")
                            If vsSECamposFiltro.Locate("idCampo", vcComandoSQLCampo.Campo.idCampo) = False Then
                                vsSECamposFiltro.Insert()
                                vsSECamposFiltro.FieldByName("idCampo").AsInteger = vcComandoSQLCampo.Campo.idCampo
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = " AND NaturezaDespesaPai.cdNaturezaDespesa like '" & funLiteralSQL(vsCodigoNatureza) & "%'"
                            Else
                                If InStr(1, vsSECamposFiltro.FieldByName("dsSQL").AsString, "AND NaturezaDespesaPai.cdNaturezaDespesa like") > 0 Then
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, "AND NaturezaDespesaPai.cdNaturezaDespesa like", "AND (NaturezaDespesaPai.cdNaturezaDespesa like ")
                                Else
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, ")", "")
                                End If
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = vsSECamposFiltro.FieldByName("dsSQL").AsString & " or NaturezaDespesaPai.cdNaturezaDespesa like '" & funLiteralSQL(vsCodigoNatureza) & "%')"
                            End If
                        ' Dots are stripped, so 1.001 is written as the number 1001. A second
                        ' value 2002 turns "= 1001" into "In ( 1001, 2002)"; a third finds no "=",
                        ' drops the ")" and appends ", 3003)".
                        Case enuCamposDoFiltro.CodigoAplicacao
                            If vsSECamposFiltro.Locate("idCampo", vcComandoSQLCampo.Campo.idCampo) = False Then
                                vsSECamposFiltro.Insert()
                                vsSECamposFiltro.FieldByName("idCampo").AsInteger = vcComandoSQLCampo.Campo.idCampo
                                ' Aliased PPACodigoAplicacao because the text is placed inside the
                                ' EXISTS subquery built after the loop.
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = " And PPACodigoAplicacao." & vcComandoSQLCampo.Campo.nmCampo & " = " & Replace(vcComandoSQLCampo.ConteudoFormatado, ".", "")
                            Else
                                If InStr(1, vsSECamposFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, "=", "In (")
                                Else
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, ")", "")
                                End If
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = vsSECamposFiltro.FieldByName("dsSQL").AsString & ", " & Replace(vcComandoSQLCampo.ConteudoFormatado, ".", "") & ")"
                            End If

                        ' Only a quoted, comma-separated list is kept here, for example 'A','B';
                        ' after the loop it is handed to
                        ' funSQLObterConsulta_FonteDestinacaoSICONFI_Relacionadas.
                        Case enuCamposDoFiltro.VinculoFinanceiroESICONFI
                            If vsSECamposFiltro.Locate("idCampo", vcComandoSQLCampo.Campo.idCampo) = False Then
                                vsSECamposFiltro.Insert()
                                vsSECamposFiltro.FieldByName("idCampo").AsInteger = vcComandoSQLCampo.Campo.idCampo
                                ' Quotes inside the value are doubled by funLiteralSQL so each
                                ' value stays one SQL string literal.
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = "'" & funLiteralSQL(vcComandoSQLCampo.ConteudoFormatado) & "'"
                            Else
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = vsSECamposFiltro.FieldByName("dsSQL").AsString & ",'" & funLiteralSQL(vcComandoSQLCampo.ConteudoFormatado) & "'"
                            End If

                        ' Same "=" to "In (" growth as the application code, but against the table
                        ' alias chosen for this item.
                        Case enuCamposDoFiltro.CodigoConvenio
                            If vsSECamposFiltro.Locate("idCampo", vcComandoSQLCampo.Campo.idCampo) = False Then
                                vsSECamposFiltro.Insert()
                                vsSECamposFiltro.FieldByName("idCampo").AsInteger = vcComandoSQLCampo.Campo.idCampo
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & vcComandoSQLCampo.Campo.nmCampo & " = " & Replace(vcComandoSQLCampo.ConteudoFormatado, ".", "")
                            Else
                                If InStr(1, vsSECamposFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, "=", "In (")
                                Else
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, ")", "")
                                End If
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = vsSECamposFiltro.FieldByName("dsSQL").AsString & ", " & Replace(vcComandoSQLCampo.ConteudoFormatado, ".", "") & ")"
                            End If

                        Case enuCamposDoFiltro.CodigoProgramaEspecial
                            If vsSECamposFiltro.Locate("idCampo", vcComandoSQLCampo.Campo.idCampo) = False Then
                                vsSECamposFiltro.Insert()
                                vsSECamposFiltro.FieldByName("idCampo").AsInteger = vcComandoSQLCampo.Campo.idCampo
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & vcComandoSQLCampo.Campo.nmCampo & " = " & Replace(vcComandoSQLCampo.ConteudoFormatado, ".", "")
                            Else
                                If InStr(1, vsSECamposFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, "=", "In (")
                                Else
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, ")", "")
                                End If
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = vsSECamposFiltro.FieldByName("dsSQL").AsString & ", " & Replace(vcComandoSQLCampo.ConteudoFormatado, ".", "") & ")"
                            End If

                        ' These three field ids share one condition on CD_COMPLEMENTO, with no
                        ' leading AND, because the post-loop block places it inside its own "AND (
                        ' ... )".
                        Case enuCamposDoFiltro.ComplementoFonteEspecial, enuCamposDoFiltro.ComplementoFonte46, enuCamposDoFiltro.CodigoComplemento
                            If vsSECamposFiltro.Locate("idCampo", vcComandoSQLCampo.Campo.idCampo) = False Then
                                vsSECamposFiltro.Insert()
                                vsSECamposFiltro.FieldByName("idCampo").AsInteger = vcComandoSQLCampo.Campo.idCampo
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = " CD_COMPLEMENTO = " & Replace(vcComandoSQLCampo.ConteudoFormatado, ".", "")
                            Else
                                If InStr(1, vsSECamposFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, "=", "In (")
                                Else
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, ")", "")
                                End If
                                vsSECamposFiltro.FieldByName("dsSQL").AsString = vsSECamposFiltro.FieldByName("dsSQL").AsString & ", " & Replace(vcComandoSQLCampo.ConteudoFormatado, ".", "") & ")"
                            End If
                        Case enuCamposDoFiltro.ValorFonte
                            If vsSECamposFiltro.Locate("idCampo", vcComandoSQLCampo.Campo.idCampo) = False Then
                                vsSECamposFiltro.Insert()
                                vsSECamposFiltro.FieldByName("idCampo").AsInteger = vcComandoSQLCampo.Campo.idCampo

                                ' Decimal values swap a comma decimal separator for a dot, so
                                ' 1234,56 is written as 1234.56. IdInicioArgumento and
                                ' IdFimArgumento wrap each value in whatever delimiters the field
                                ' defines.
                                If vcComandoSQLCampo.Campo.TipoDadoCampo = enuTipoDadoCampo.Decimal Then
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & vcComandoSQLCampo.Campo.nmCampo & " = " & vcComandoSQLCampo.Campo.IdInicioArgumento & Replace(vcComandoSQLCampo.ConteudoFormatado, ",", ".") & vcComandoSQLCampo.Campo.IdFimArgumento
                                Else
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & vcComandoSQLCampo.Campo.nmCampo & " = " & vcComandoSQLCampo.Campo.IdInicioArgumento & vcComandoSQLCampo.ConteudoFormatado & vcComandoSQLCampo.Campo.IdFimArgumento
                                End If
                            Else
                                ' Uses upper-case IN but otherwise the same growth as the numeric
                                ' cases: "= v1" becomes "IN ( v1, v2)" and later values replace
                                ' the closing parenthesis.
                                If InStr(1, vsSECamposFiltro.FieldByName("dsSQL").AsString, "=") > 0 Then
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, "=", "IN (")
                                Else
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = Replace(vsSECamposFiltro.FieldByName("dsSQL").AsString, ")", "")
                                End If
                                If vcComandoSQLCampo.Campo.TipoDadoCampo = enuTipoDadoCampo.Decimal Then
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = vsSECamposFiltro.FieldByName("dsSQL").AsString & ", " & vcComandoSQLCampo.Campo.IdInicioArgumento & Replace(vcComandoSQLCampo.ConteudoFormatado, ",", ".") & vcComandoSQLCampo.Campo.IdFimArgumento & ")"
                                Else
                                    vsSECamposFiltro.FieldByName("dsSQL").AsString = vsSECamposFiltro.FieldByName("dsSQL").AsString & ", " & vcComandoSQLCampo.Campo.IdInicioArgumento & vcComandoSQLCampo.ConteudoFormatado & vcComandoSQLCampo.Campo.IdFimArgumento & ")"
                                End If
                            End If
                    End Select
                End If
            End If
        Next


        ' Locate also moves to the matching row, so the assignment below replaces that row's text
        ' with the LIKE conditions wrapped in an EXISTS over the revenue nature hierarchy. A code
        ' therefore matches any record whose nature has a parent with that prefix.
        If vsSECamposFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaDaReceita) AndAlso parCampoInformado = enuCamposDoFiltro.NaturezaDaReceita Then
            ' glbPrefixoPPA is put in front of the PPA database name in every subquery in this
            ' file.
            vsComplementoSQL = " And EXISTS (Select 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita PPAHierarquiaNaturezaReceita, "
            vsComplementoSQL = vsComplementoSQL & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NaturezaReceitaPai"
            vsComplementoSQL = vsComplementoSQL & " WHERE " & parTabelaPrincipal & ".idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceita"
            vsComplementoSQL = vsComplementoSQL & "   And NaturezaReceitaPai.idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceitaPai"
            vsComplementoSQL = vsComplementoSQL & vsSECamposFiltro.FieldByName("dsSQL").AsString
            vsComplementoSQL = vsComplementoSQL & ")"
            vsSECamposFiltro.FieldByName("dsSQL").AsString = vsComplementoSQL
        End If

        ' VB gives AndAlso higher precedence than OrElse, so this is true when the row exists for
        ' either the expense nature id or the hierarchy id and parCampoInformado names that same
        ' id.
        If vsSECamposFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaDespesa) AndAlso parCampoInformado = enuCamposDoFiltro.NaturezaDespesa OrElse
            vsSECamposFiltro.Locate("idCampo", enuCamposDoFiltro.NaturezaDespesaHierarquia) AndAlso parCampoInformado = enuCamposDoFiltro.NaturezaDespesaHierarquia Then
            vsComplementoSQL = " And EXISTS (Select 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa PPAHierarquiaNaturezaDespesa, "
            vsComplementoSQL = vsComplementoSQL & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa NaturezaDespesaPai"
            vsComplementoSQL = vsComplementoSQL & " WHERE " & parTabelaPrincipal & ".idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesa"
            vsComplementoSQL = vsComplementoSQL & "   And NaturezaDespesaPai.idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesaPai"
            vsComplementoSQL = vsComplementoSQL & vsSECamposFiltro.FieldByName("dsSQL").AsString
            vsComplementoSQL = vsComplementoSQL & ")"
            vsSECamposFiltro.FieldByName("dsSQL").AsString = vsComplementoSQL
        End If

        ' Joins the record's cdAplicacao to PPACodigoAplicacao so the condition built in the loop
        ' can test that table's column.
        If vsSECamposFiltro.Locate("idCampo", enuCamposDoFiltro.CodigoAplicacao) AndAlso parCampoInformado = enuCamposDoFiltro.CodigoAplicacao Then
            vsComplementoSQL = " And EXISTS (Select 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao PPACodigoAplicacao "
            vsComplementoSQL = vsComplementoSQL & " WHERE " & parTabelaPrincipal & ".cdAplicacao = PPACodigoAplicacao.idCodigoAplicacao"
            vsComplementoSQL = vsComplementoSQL & vsSECamposFiltro.FieldByName("dsSQL").AsString
            vsComplementoSQL = vsComplementoSQL & ")"
            vsSECamposFiltro.FieldByName("dsSQL").AsString = vsComplementoSQL
        End If
        ' Has no parCampoInformado test, and Locate leaves the current row on the first of the
        ' three ids it finds, so only that row is wrapped.
        If vsSECamposFiltro.Locate("idCampo", enuCamposDoFiltro.ComplementoFonteEspecial) OrElse vsSECamposFiltro.Locate("idCampo", enuCamposDoFiltro.ComplementoFonte46) OrElse vsSECamposFiltro.Locate("idCampo", enuCamposDoFiltro.CodigoComplemento) Then
            ' Unlike the other wrappers this one has no leading space; the space added when the
            ' rows are joined separates it from earlier text.
            vsComplementoSQL = "AND EXISTS ( SELECT 1"
            vsComplementoSQL = vsComplementoSQL & "              FROM " & glbPrefixoPPA & "PPA.dbo.COMPLEMENTO_FONTE COMPLEMENTO_FONTE"
            vsComplementoSQL = vsComplementoSQL & "              WHERE COMPLEMENTO_FONTE.ID = " & parTabelaPrincipal & ".ID_COMPLEMENTO_FONTE"
            vsComplementoSQL = vsComplementoSQL & " AND ( "
            vsComplementoSQL = vsComplementoSQL & vsSECamposFiltro.FieldByName("dsSQL").AsString
            vsComplementoSQL = vsComplementoSQL & " ))"
            vsSECamposFiltro.FieldByName("dsSQL").AsString = vsComplementoSQL
        End If

        ' Replaces the quoted list with an IN over the subquery returned for those values and
        ' MesReferencia.
        If vsSECamposFiltro.Locate("idCampo", enuCamposDoFiltro.VinculoFinanceiroESICONFI) Then
            vsComplementoSQL = " AND " & parTabelaPrincipal & ".ID_FONTEDESTINACAO IN "
            vsComplementoSQL = vsComplementoSQL & "("
            vsComplementoSQL = vsComplementoSQL & funSQLObterConsulta_FonteDestinacaoSICONFI_Relacionadas(vsSECamposFiltro.FieldByName("dsSQL").AsString, MesReferencia)
            vsComplementoSQL = vsComplementoSQL & ")"
            vsSECamposFiltro.FieldByName("dsSQL").AsString = vsComplementoSQL
        End If


        ' Joins every remaining row in container order, each preceded by a space; an empty
        ' container yields an empty string.
        vsTextoComplementar = ""
        vsSECamposFiltro.MoveFirst()
        Do While vsSECamposFiltro.EOF = False
            vsTextoComplementar &= " " & vsSECamposFiltro.FieldByName("dsSQL").AsString
            vsSECamposFiltro.MoveNext()
        Loop
        FugRetornaSQLFiltroCampo = vsTextoComplementar


    End Function


    ''' <summary>
    ''' Returns "  And cdHistoricoSistema In (list)" for the deduction types entered, or an empty
    ''' string when none were entered.
    ''' </summary>
    Public Function fugRetornaSQLFiltroTipoDeducao() As String
        Dim vsValoresInformados As String, vsTextoComplementar As String
        fugRetornaSQLFiltroTipoDeducao = ""

        vsTextoComplementar = ""

        vsValoresInformados = funRetornaValorInformadoDeducao(enuCamposDoFiltro.TipoDeducao, True)
        If vsValoresInformados.Length = 0 Then
            Exit Function
        End If

        ' The list from funRetornaValorInformadoDeducao is inserted as returned, so any quoting
        ' must already be present in it.
        vsTextoComplementar = vsTextoComplementar & "  And cdHistoricoSistema In (" & vsValoresInformados & ")"
        fugRetornaSQLFiltroTipoDeducao = vsTextoComplementar
    End Function
    ''' <summary>
    ''' Builds one EXISTS subquery tying parNomeCampoTabelaPrincipal of parTabelaPrincipal to
    ''' FUNDAMENTO_LEGAL joined with its EMENTA row. The subquery adds a condition for each of the
    ''' three lists that is not empty.
    ''' </summary>
    Public Function fugRetornaSQLFiltroFundamentoLegal(parTabelaPrincipal As String, parNomeCampoTabelaPrincipal As String) As String
        Dim vsValoresInformados As String, vsTextoComplementar As String
        Dim vsTipoFundamentoLegal As String, vsNumeroFundamentoLegal As String

        fugRetornaSQLFiltroFundamentoLegal = ""

        vsTextoComplementar = ""

        vsValoresInformados = funRetornaValorInformado(enuCamposDoFiltro.EmentaFundamentoLagal, True)
        vsTipoFundamentoLegal = funRetornaValorInformado(enuCamposDoFiltro.TipoFundamentoLegal, True)
        vsNumeroFundamentoLegal = funRetornaValorInformado(enuCamposDoFiltro.NumeroFundamentoLegal, True)

        ' Exits only when all three lists are empty; a single filled list still produces the
        ' subquery with just that condition.
        If vsValoresInformados.Length = 0 And vsTipoFundamentoLegal.Length = 0 And vsNumeroFundamentoLegal.Length = 0 Then
            Exit Function
        End If
        vsTextoComplementar = vsTextoComplementar & " AND EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.FUNDAMENTO_LEGAL FUNDAMENTO_LEGAL"
        vsTextoComplementar = vsTextoComplementar & "             INNER JOIN " & glbPrefixoPPA & "PPA.dbo.EMENTA_FUNDAMENTO_LEGAL EMENTA"
        vsTextoComplementar = vsTextoComplementar & "                On (FUNDAMENTO_LEGAL.ID_EMENTA_FUNDAMENTO_LEGAL = EMENTA.ID)"
        vsTextoComplementar = vsTextoComplementar & "             WHERE FUNDAMENTO_LEGAL.ID = " & parTabelaPrincipal & "." & parNomeCampoTabelaPrincipal
        ' Each filled list adds an IN test, so a filled type list and a filled number list require
        ' both to match on the same legal-basis row.
        If vsValoresInformados.Length > 0 Then
            vsTextoComplementar = vsTextoComplementar & "           And EMENTA.CD_EMENTA In (" & vsValoresInformados & ")"
        End If
        If vsTipoFundamentoLegal.Length > 0 Then
            vsTextoComplementar = vsTextoComplementar & "           And FUNDAMENTO_LEGAL.TIPO In (" & vsTipoFundamentoLegal & ")"
        End If
        If vsNumeroFundamentoLegal.Length > 0 Then
            vsTextoComplementar = vsTextoComplementar & "           And FUNDAMENTO_LEGAL.NR_FUNDAMENTO_LEGAL In (" & vsNumeroFundamentoLegal & ")"
        End If
        ' Closes the EXISTS parenthesis opened in the first line of the subquery.
        vsTextoComplementar = vsTextoComplementar & "           )"
        fugRetornaSQLFiltroFundamentoLegal = vsTextoComplementar
    End Function

    ''' <summary>
    ''' Prepares a value for use inside a single-quoted SQL literal by doubling each quote, so
    ''' D'Agua becomes D''Agua; Nothing becomes an empty string.
    ''' </summary>
    Private Function funLiteralSQL(parValor As String) As String
        If parValor Is Nothing Then
            Return ""
        End If
        Return Replace(parValor, "'", "''")
    End Function
End Class
