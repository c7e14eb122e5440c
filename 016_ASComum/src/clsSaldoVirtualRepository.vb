' Builds, without running it, the SQL text that sums material stock balances per product. The
' query can be restricted to one material, to a classification prefix, or to all materials. A
' filtros object carries the search and display options. The material types shown come from three
' flags: consumption, assets and works/services. An optional subquery keeps only the warehouses
' the user is permitted to see.
Imports SULibrary

Public Class clsSaldoVirtualRepository
    Public Class filtros
        ''' <summary>
        ''' Any value other than Numerica, including an unset 0, sorts by description.
        ''' </summary>
        Public Enum enuOrdenacao
            Numerica = 1
            Alfabetico
        End Enum

        Public Property CodigoMaterial As Integer
        Public Property Classificacao As String
        Public Property CodigoUsuario As Integer
        Public Property ExibeMaterialConsumo As Boolean
        Public Property ExibeBensPatrimonial As Boolean
        Public Property ExibeObrasServicos As Boolean
        Public Property Ordenacao As enuOrdenacao

    End Class

    Public Shared Function RetornaSQLConsultaSaldoVirtual(ByVal filtro As filtros, _
                                                    Optional ByVal verificaPermissaoAlmoxarifado As Boolean = True) As String

        Dim StrSQL As String
        Dim condicaoTipoMaterial, condicaoClassificacao, tipoFiltro As String
        Dim index As Integer

        ' A material code above zero takes precedence over a classification; with neither set
        ' every material is listed.
        If filtro.CodigoMaterial > 0 Then
            tipoFiltro = "MATERIAL"
        ElseIf filtro.Classificacao <> "" Then
            tipoFiltro = "CLASSIFICACAO"
        Else
            tipoFiltro = "TODOS"
        End If

        StrSQL = "SELECT " _
               & "PRODUTO.tpMaterial, " _
               & "PRODUTO.cdMaterial, " _
               & "PRODUTO.daMaterial, " _
               & "PRODUTO.cdUnidadeMedida, " _
               & "sum(Saldo.sldQuantidade) as sldQuantidade, " _
               & "UN.sgUnidadeMedida " _
               & "FROM Produto "
        ' Balances from every SALDO row of a product are summed, so one line per product comes
        ' back across its warehouses.
        StrSQL += " INNER JOIN SALDO ON SALDO.cdMaterial = PRODUTO.cdMaterial "
        StrSQL += " LEFT JOIN UnidadeMedida UN ON UN.cdUnidadeMedida = Produto.cdUnidadeMedida "

        If tipoFiltro = "MATERIAL" Then
            StrSQL += " WHERE PRODUTO.cdMaterial = " & filtro.CodigoMaterial
        ElseIf tipoFiltro = "TODOS" Then
            StrSQL += " WHERE PRODUTO.cdMaterial <> 0 "
        Else
            index = 0

            'Montagem do SQL de Classificacao
            If (filtro.ExibeMaterialConsumo) Then
                StrSQL += " INNER JOIN Classificacao ON "
                StrSQL += " Produto.cdClasseReduzido = Classificacao.cdClasseReduzido "
            End If

            If (filtro.ExibeBensPatrimonial) Then
                StrSQL += " INNER JOIN Classificacao_Bens ON "
                StrSQL += " Produto.cdClasseReduzido = Classificacao_Bens.cdClasseReduzido "
            End If

            If (filtro.ExibeObrasServicos) Then
                StrSQL += " INNER JOIN Classificacao_Obras ON "
                StrSQL += " Produto.cdClasseReduzido = Classificacao_Obras.cdClasseReduzido "
            End If

            condicaoClassificacao = ""
            If filtro.ExibeMaterialConsumo Then
                ' The classification has its mask removed and single quotes doubled, then is
                ' matched as a prefix with the * wildcard; for example "1.2" with consumption and
                ' assets on gives two LIKE terms joined by OR.
                condicaoClassificacao += " Classificacao.cdClassificacao LIKE '" & supTiraMascara(filtro.Classificacao, index).Replace("'", "''") & "*'"
            End If

            If filtro.ExibeBensPatrimonial Then
                If condicaoClassificacao <> "" Then
                    condicaoClassificacao += " OR "
                End If

                condicaoClassificacao += _
                    " Classificacao_Bens.cdClassificacao LIKE '" & supTiraMascara(filtro.Classificacao, index).Replace("'", "''") & "*'"

            End If

            If filtro.ExibeObrasServicos Then
                If condicaoClassificacao <> "" Then
                    condicaoClassificacao += " OR "
                End If

                condicaoClassificacao += _
                        " Classificacao_Obras.cdClassificacao LIKE '" & supTiraMascara(filtro.Classificacao, index).Replace("'", "''") & "*'"

            End If

            StrSQL += " WHERE (1 =1 )"
            StrSQL += " AND (" & condicaoClassificacao & ")"

        End If
        ' The enabled flags are joined with OR into a type filter; consumption and works on gives
        ' "tpMaterial = 1 OR tpMaterial = 3".
        condicaoTipoMaterial = ""

        If filtro.ExibeMaterialConsumo Then
            If condicaoTipoMaterial <> "" Then
                condicaoTipoMaterial += " OR "
            End If
            condicaoTipoMaterial += " Produto.tpMaterial = 1 "
        End If

        If filtro.ExibeBensPatrimonial Then
            If condicaoTipoMaterial <> "" Then
                condicaoTipoMaterial += " OR "
            End If

            condicaoTipoMaterial += " Produto.tpMaterial = 2 "
        End If

        If filtro.ExibeObrasServicos Then
            If condicaoTipoMaterial <> "" Then
                condicaoTipoMaterial += " OR "
            End If

            condicaoTipoMaterial += " Produto.tpMaterial = 3 "
        End If

        StrSQL += " AND (" & condicaoTipoMaterial & ")"

        ' Restricts balances to warehouses listed for the user in PermissaoAlmoxarifado.
        If verificaPermissaoAlmoxarifado Then
            StrSQL += " And Saldo.cdAlmoxarifado IN ("
            StrSQL += "     Select cdAlmoxarifado"
            StrSQL += "       From PermissaoAlmoxarifado"
            StrSQL += "      Where cdUsuario = " & filtro.CodigoUsuario
            StrSQL += "     )"
        End If

        ' The grouping names every selected column except the summed balance.
        StrSQL += " group by Produto.tpMaterial" & vbTab & ",Produto.cdMaterial" & vbTab & ",Produto.daMaterial" & vbTab & ",Produto.cdUnidadeMedida, UN.sgUnidadeMedida" & vbTab

        If filtro.Ordenacao = filtros.enuOrdenacao.Numerica Then
            StrSQL += " ORDER BY tpMaterial, cdMaterial"
        Else
            StrSQL += " ORDER BY tpMaterial, daMaterial"
        End If

        Return StrSQL.ToString

    End Function
End Class
