' Builds SQL text from the filter and grouping rows a user has entered. funGeraWhere turns the
' rows in glfRegistrosFiltro into a WHERE clause, collecting each field's conditions under its
' dsCampo, and as a side effect refreshes CamposUtilizadosNoFiltro, CamposUtilizadosNoAgrupamento,
' glfSelect and glfGroupBy. funGeraMascara produces a select-list fragment that renders numeric
' code columns as a dotted, zero-padded string following a field's DsFormato. subClear empties the
' entered rows and their grids so a new filter can be built, while Class_Terminate_VB6 releases
' the shared collections and drops the views named with glfSufixoView. The glf fields are shared
' state that these methods read and rewrite in place.
Imports Torravo.CP.GenericosExcluir
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBCollection = Microsoft.VisualBasic.Collection

Partial Public Class clsFiltro
    Implements IDisposable


    ''' <summary>
    ''' Returns "" when glfRegistrosFiltro is Nothing, and in that case leaves the grouping fields
    ''' untouched. Each field's conditions build up in their own clsString: conditions for the same
    ''' field are joined by OR or merged into one IN list, and different fields are joined by AND.
    ''' parCampoEspecifico limits the output to a single field. parRetornaSemWhere drops the WHERE
    ''' keyword and the constant opening term. parNomeCampoEspecifico replaces the column name for
    ''' two fields when parFormulario is 3235.
    ''' </summary>
    Public Function funGeraWhere(Optional ByRef parPrefixo As String = "",
                                 Optional ByVal parCampoEspecifico As enuCamposDoFiltro = enuCamposDoFiltro.NENHUM,
                                 Optional ByVal parRetornaSemWhere As Boolean = False,
                                 Optional ByVal parNomeCampoEspecifico As String = "",
                                 Optional ByVal parFormulario As GARMETIX.Financeira.Dominio.enuFormulario = enuFormulario.none) As String


        Dim cdNaturezaDespesa As Short
        Dim Where As String
        Dim OneCondicao As String
        Dim locCampoStr As clsString
        Dim locCampo As clsFiltroCampo
        Dim locCamposString As VBCollection
        Dim locConteudo As String

        funGeraWhere = ""

        ' parPrefixo is ByRef, so the caller's variable also receives the normalized form: "t"
        ' becomes " t.", and an empty prefix becomes a single space that still separates the
        ' column from the text before it.
        parPrefixo = Trim(parPrefixo)
        If parPrefixo <> "" Then
            If Right(parPrefixo, 1) <> "." Then
                parPrefixo = parPrefixo & "."
            End If
        End If

        parPrefixo = " " & parPrefixo
        Where = ""
        OneCondicao = ""

        ' One accumulator per field of glfCampos, keyed by dsCampo, so the final clause lists
        ' fields in glfCampos order whatever the order of the grid rows. A repeated dsCampo makes
        ' Collection.Add raise an error, and a grid row whose dsCampo is not in glfCampos makes
        ' the Item lookup below raise one.
        locCamposString = New VBCollection
        For Each locCampo In glfCampos
            locCampoStr = New clsString
            locCamposString.Add(Item:=(locCampoStr), Key:=locCampo.dsCampo)
            locCampoStr = Nothing
        Next locCampo

        If glfRegistrosFiltro Is Nothing = False Then
            For Each objLinhaGrid In glfRegistrosFiltro
                locCampo = objLinhaGrid.Campo
                If locCampo.idCampo <> 0 And locCampo.idCampo <> enuCamposDoFiltro.NENHUM Then
                    ' With no specific field requested every row is used; otherwise rows of other
                    ' fields jump straight to the next row.
                    If parCampoEspecifico = enuCamposDoFiltro.NENHUM Then GoTo AdicionaCampo
                    If parCampoEspecifico <> locCampo.idCampo Then GoTo Proximocampo
AdicionaCampo:
                    locCampoStr = locCamposString.Item(locCampo.dsCampo)
                    ' The first condition of a field opens its group with " ) And ( ". The opening
                    ' "('sempreFiltra' = 'sempreFiltra'" written at the end is closed by it, so
                    ' every group is ANDed, e.g. " WHERE ('sempreFiltra' = 'sempreFiltra' ) And (
                    ' c )" for a single condition c.
                    If Len6(locCampoStr.Valor) = 0 Then
                        locCampoStr.Valor = locCampoStr.Valor & " ) And ( "
                    Else
                        If locCampo.idCampo = enuCamposDoFiltro.naturezaDespesas Or
                           locCampo.idCampo = enuCamposDoFiltro.Meses Or
                           locCampo.idCampo = enuCamposDoFiltro.Acao Or
                           (locCampo.idCampo = enuCamposDoFiltro.Provisao2Reserva2 And parFormulario = 3235) Or
                           (locCampo.idCampo = enuCamposDoFiltro.naturezaReceitas And parFormulario = 3235) Or
                           (locCampo.idCampo = enuCamposDoFiltro.ValoresPrevistos And parFormulario = 3235) Or
                           (locCampo.idCampo = enuCamposDoFiltro.TipoValor And parFormulario = 3235) Then
                            If Right(locCampoStr.Valor, 1) = ")" Then
                                locCampoStr.Valor = Left(locCampoStr.Valor, Len6(locCampoStr.Valor) - 1) & ", "
                            Else
                                locCampoStr.Valor = locCampoStr.Valor & ", "
                            End If
                        Else
                            locCampoStr.Valor = locCampoStr.Valor & " OR "
                        End If
                    End If

                    ' Formatted content is used only when the field asks for zeroed analytic
                    ' levels to be removed. The third argument of funRetiraNivelAnaliticoZerado is
                    ' True only for the two fields that are later converted to ids under form
                    ' 3235.
                    If objLinhaGrid.Campo.RetiraNivelAnaliticoZerado Then
                        If (locCampo.idCampo = enuCamposDoFiltro.ValoresPrevistos And parFormulario = 3235) Or
                          (locCampo.idCampo = enuCamposDoFiltro.TipoValor And parFormulario = 3235) Then
                            locConteudo = funRetiraNivelAnaliticoZerado(objLinhaGrid.ConteudoFormatado, True, True)
                        Else
                            locConteudo = funRetiraNivelAnaliticoZerado(objLinhaGrid.ConteudoFormatado, True, False)
                        End If

                    Else
                        If (locCampo.idCampo = enuCamposDoFiltro.ValoresPrevistos And parFormulario = 3235) Or
                          (locCampo.idCampo = enuCamposDoFiltro.TipoValor And parFormulario = 3235) Then
                            locConteudo = funRetiraNivelAnaliticoZerado(objLinhaGrid.Conteudo, True, True)
                        Else
                            locConteudo = funRetiraNivelAnaliticoZerado(objLinhaGrid.Conteudo, True, False)
                        End If
                    End If

                    ' A single-character analytic level is reduced to its parity, tested on the
                    ' first character of the column: "0" gives = 0, an even digit gives = 2 and an
                    ' odd digit gives = 1, so "7" produces LEFT(col, 1) = 1.
                    If (locCampo.idCampo = enuCamposDoFiltro.idNivelAnalitico) And Len6(locConteudo) = 1 Then
                        If locConteudo = "0" Then
                            locCampoStr.Valor = locCampoStr.Valor & parPrefixo & "LEFT(" & locCampo.nmCampo & ", 1) = 0 "
                        ElseIf InStr(1, "2468", locConteudo) > 0 Then
                            locCampoStr.Valor = locCampoStr.Valor & parPrefixo & "LEFT(" & locCampo.nmCampo & ", 1) = 2 "
                        ElseIf InStr(1, "13579", locConteudo) > 0 Then
                            locCampoStr.Valor = locCampoStr.Valor & parPrefixo & "LEFT(" & locCampo.nmCampo & ", 1) = 1 "
                        End If
                    Else
                        If locCampo.idCampo = enuCamposDoFiltro.Reserva Then
                            locCampoStr.Valor = locCampoStr.Valor & parPrefixo & locCampo.nmCampo & " = " & Trim(locConteudo)
                        Else
                            If locCampo.idCampo = enuCamposDoFiltro.Provisao2Reserva2 Then
                                If parFormulario = 3235 Then
                                    locConteudo = RetornaIdCdAplicacao(locConteudo)
                                    If locCampoStr.Valor.EndsWith(", ") Then
                                        locCampoStr.Valor = locCampoStr.Valor & locConteudo.Trim() & ")"
                                    Else
                                        locCampoStr.Valor = locCampoStr.Valor & parPrefixo & locCampo.nmCampo & " in (" & locConteudo.Trim() & ")"
                                    End If
                                Else
                                    locCampoStr.Valor = locCampoStr.Valor & parPrefixo & locCampo.nmCampo & " = " & supTiraMascara(Trim(locConteudo), cdNaturezaDespesa)
                                End If


                            ElseIf locCampo.idCampo = enuCamposDoFiltro.naturezaDespesas Or
                                locCampo.idCampo = enuCamposDoFiltro.Meses Or
                                locCampo.idCampo = enuCamposDoFiltro.Acao Or
                                locCampo.idCampo = enuCamposDoFiltro.Iniciativa Or
                                (locCampo.idCampo = enuCamposDoFiltro.naturezaReceitas And parFormulario = 3235) Or
                                (locCampo.idCampo = enuCamposDoFiltro.ValoresPrevistos And parFormulario = 3235) Or
                                (locCampo.idCampo = enuCamposDoFiltro.TipoValor And parFormulario = 3235) Then

                                If (locCampo.idCampo = enuCamposDoFiltro.ValoresPrevistos And parFormulario = 3235) Then
                                    locConteudo = RetornaIdNaturezaReceita(locConteudo)
                                    ' This writes into the shared clsFiltroCampo object, so the
                                    ' replaced column name stays on the field after this call
                                    ' returns.
                                    locCampo.nmCampo = parNomeCampoEspecifico
                                End If

                                If (locCampo.idCampo = enuCamposDoFiltro.TipoValor And parFormulario = 3235) Then
                                    locConteudo = RetornaIdNaturezaDespesa(locConteudo)
                                    locCampo.nmCampo = parNomeCampoEspecifico
                                End If

                                If locCampoStr.Valor.EndsWith(", ") Then
                                    locCampoStr.Valor = locCampoStr.Valor & locConteudo.Trim() & ")"
                                Else
                                    locCampoStr.Valor = locCampoStr.Valor & parPrefixo & locCampo.nmCampo & " in (" & locConteudo.Trim() & ")"
                                End If
                            Else
                                ' Numeric content has its decimal comma turned into a point, e.g.
                                ' "10,5" becomes "10.5". The value is wrapped in the field's own
                                ' operator and its opening and closing delimiters.
                                If locCampo.TipoDadoCampo = enuTipoDadoCampo.Numerico Then
                                    locCampoStr.Valor = locCampoStr.Valor & parPrefixo & locCampo.nmCampo & " " & locCampo.IdArgumento & locCampo.IdInicioArgumento & Trim(Replace(locConteudo, ",", ".")) & locCampo.IdFimArgumento
                                Else
                                    locCampoStr.Valor = locCampoStr.Valor & parPrefixo & locCampo.nmCampo & " " & locCampo.IdArgumento & locCampo.IdInicioArgumento & Trim(locConteudo) & locCampo.IdFimArgumento
                                End If
                            End If

                        End If
                    End If
                End If
Proximocampo:
            Next objLinhaGrid

            ' Concatenating the accumulators in collection order yields the groups; fields with no
            ' rows contribute an empty string.
            Where = ""
            For Each locCampoStr In locCamposString
                Where = Where & locCampoStr.Valor
            Next locCampoStr

            If parRetornaSemWhere = False Then
                Where = " WHERE " & "('sempreFiltra' = 'sempreFiltra'" & Where & " )"
            Else
                ' Mid from position 7 strips the leading " ) And" of the first group, leaving " (
                ' ...", and the appended ")" closes the last group, so " ) And ( a ) And ( b"
                ' becomes " ( a ) And ( b)".
                If Where <> "" Then
                    Where = Mid(Where, 7, Len6(Where))

                    Where = Where & ")"
                End If
            End If

            ' Rebuilt on every call from all rows with a non-zero idCampo, regardless of
            ' parCampoEspecifico.
            CamposUtilizadosNoFiltro = Nothing
            CamposUtilizadosNoFiltro = New VBCollection
            For Each linhaRegistro In glfRegistrosFiltro
                If linhaRegistro.Campo.idCampo <> 0 Then
                    CamposUtilizadosNoFiltro.Add(linhaRegistro)
                End If
            Next linhaRegistro

            If glfGridAgrupamento Is Nothing = False Then
                CamposUtilizadosNoAgrupamento = Nothing
                CamposUtilizadosNoAgrupamento = New VBCollection
                For Each linhaRegistro In glfRegistrosAgrupamento
                    If linhaRegistro.Campo.idCampo <> 0 Then
                        CamposUtilizadosNoAgrupamento.Add(linhaRegistro)
                    End If
                Next linhaRegistro
                glfGroupBy = ""
                glfSelect = ""
                ' With no grouping rows chosen, the first field of glfCamposAgrupamento whose
                ' idCampo is Agrupamento1 is used as the default grouping.
                If CamposUtilizadosNoAgrupamento.Count = 0 Then
                    For Each varCampo In glfCamposAgrupamento
                        locCampo = varCampo
                        If locCampo.idCampo = enuCamposDoFiltro.Agrupamento1 Then
                            glfSelect = glfSelect & ", " & locCampo.NmCampoFormatado & " as [" & locCampo.SgCampo & "]"
                            glfGroupBy = glfGroupBy & ", " & locCampo.NmCampoFormatado
                            Exit For
                        End If
                    Next varCampo
                Else
                    For Each locCampoAgrup In CamposUtilizadosNoAgrupamento
                        ' Agrupamento2 shows only the first 10 characters in the select list but
                        ' is still grouped by its full value.
                        If locCampoAgrup.Campo.idCampo = enuCamposDoFiltro.Agrupamento2 Then
                            glfSelect = glfSelect &
                                ", " & String.Format("LEFT({0},10) as [", locCampoAgrup.Campo.NmCampoFormatado) & locCampoAgrup.Campo.SgCampo & "]"
                        Else
                            glfSelect = glfSelect &
                            ", " & locCampoAgrup.Campo.NmCampoFormatado & " as [" & locCampoAgrup.Campo.SgCampo & "]"
                        End If
                        glfGroupBy = glfGroupBy & ", " & locCampoAgrup.Campo.NmCampoFormatado
                    Next locCampoAgrup
                End If
                ' Mid from 2 drops the leading comma that each loop iteration put before its item.
                glfSelect = Trim(Mid(glfSelect, 2))
                glfGroupBy = Trim(Mid(glfGroupBy, 2))
            End If

            funGeraWhere = Where
        End If

    End Function

    ''' <summary>
    ''' ElementoDespesa and ValoresPrevistos map to fixed SQL functions over the id column; other
    ''' fields build the expression from DsFormato. The result starts with a comma so it can be
    ''' appended to a select list, and parNomeDoCampo is appended right after it as written.
    ''' </summary>
    Public Function funGeraMascara(ByVal parMascara As enuCamposDoFiltro,
                                   ByVal parNomeDoCampo As String,
                                   ParamArray parNomesDosCampos() As Object) As String

        Dim locCampo As clsFiltroCampo

        funGeraMascara = ""

        Dim locMascara As String
        Dim locCampos() As String
        Dim ind As Short
        Dim locExpressao As String

        locMascara = ""

        If parMascara = enuCamposDoFiltro.ElementoDespesa Then
            locMascara = locMascara & ", " & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) "
            funGeraMascara = locMascara & parNomeDoCampo
        ElseIf parMascara = enuCamposDoFiltro.ValoresPrevistos Then
            locMascara = locMascara & ", " & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaReceita(idNaturezaReceita) "
            funGeraMascara = locMascara & parNomeDoCampo
        Else
            ' If several fields share the idCampo, the last one wins; with none, locMascara stays
            ' "" and the result is "".
            For Each locCampo In glfCampos

                If locCampo.idCampo = parMascara Then
                    ' Each segment of the mask becomes a run of zeros, e.g. "#.##" gives {"0",
                    ' "00"}. parNomesDosCampos needs at least one column per segment.
                    locCampos = Split6(Replace(locCampo.DsFormato, "#", "0"), ".")
                    locMascara = locCampo.DsFormato
                End If

            Next locCampo

            If locMascara <> "" Then
                locExpressao = ""
                For ind = 0 To UBound6(locCampos, 1)
                    ' Each column is left-padded to its segment width, as in right('00'+cast(col
                    ' as varchar(2)),2). With "#.##" and values 3 and 7 the expression yields
                    ' "3.07", and left(...,4) caps it at the mask length.
                    locExpressao = locExpressao &
                                 "        right('" & locCampos(ind) & "'+cast(" & parNomesDosCampos(ind) & " as varchar(" & Len6(locCampos(ind)) & "))," & Len6(locCampos(ind)) & ")"
                    If ind <> UBound6(locCampos, 1) Then locExpressao = locExpressao & " + '.'+"
                Next ind
                funGeraMascara = ",left(" & locExpressao & "," & Len6(locMascara) & ")" & parNomeDoCampo
            End If
        End If

    End Function


    '------------------------------------DESTROI
    Public Sub subClear()
        ' New empty collections replace the entered rows; the field definitions in glfCampos and
        ' glfCamposAgrupamento are kept.
        glfRegistrosFiltro = Nothing
        glfRegistrosFiltro = New VBCollection
        glfRegistrosAgrupamento = Nothing
        glfRegistrosAgrupamento = New VBCollection
        If glfGridSelecao Is Nothing = False Then
            glfGridSelecao.Clear()
        End If
        If glfGridAgrupamento Is Nothing = False Then
            glfGridAgrupamento.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Releases the shared collections and, when a view suffix was set, drops the views created
    ''' with that suffix. The LDO set is dropped when glbModuloLDO is on and glfPPA is off;
    ''' otherwise the PPA set is dropped.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        glfCampos = Nothing
        glfCamposAgrupamento = Nothing
        glfRegistrosFiltro = Nothing
        glfRegistrosAgrupamento = Nothing
        CamposUtilizadosNoFiltro = Nothing
        CamposUtilizadosNoAgrupamento = Nothing
        If Trim(glfSufixoView) <> "" Then
            If glbModuloLDO And (glfPPA = False) Then
                subExcluiViewsLDO(glfSufixoView)
            Else
                subExcluiViewsPPA(glfSufixoView)
            End If
        End If

    End Sub

    Public Sub DestroiReferencias()
        ' Drops only the reference to glfObjetoConsulta, leaving the collections and views to
        ' Class_Terminate_VB6.
        glfObjetoConsulta = Nothing
    End Sub

    ''' <summary>
    ''' Stores and returns the value in locTipoCategoriaLOA unchanged.
    ''' </summary>
    Property TipoCategoriaLOA As enumTipoCategoriaEconomica
        Get
            Return locTipoCategoriaLOA
        End Get
        Set(value As enumTipoCategoriaEconomica)
            locTipoCategoriaLOA = value
        End Set
    End Property

End Class
