''' <summary>
''' Builds a fixed lookup table of TCE process purposes for the generic fixed-table base class, with
''' rows grouped by state abbreviation. GetDados collects rows from five per-state methods. Each
''' method first resolves its state code for the current prefeitura's country and adds nothing when
''' that lookup yields 0. Every row is built through Item, so all rows share one CD_PAIS. The
''' overridden Tabela and CamposKey give the base class the table name and a composite key of
''' country, state and purpose code.
''' </summary>
Public Class clsTabelaFixa_FINALIDADE_PROCESSO_TCE
    Inherits Global.[AS].Comum.clsTabelaFixa(Of clsItem)

    Private _Tabela As String = "FINALIDADE_PROCESSO_TCE"
    ''' <summary>
    ''' Purpose codes repeat across states. For example, "COM" and "CSE" exist for both RS and SP,
    ''' and "CSE" has a different description in each, so the key needs CD_UF next to the code to
    ''' tell those rows apart.
    ''' </summary>
    Private _CamposKey As String() = {"CD_PAIS", "CD_UF", "CD_FINALIDADE_PROCESSO_TCE"}

    ''' <summary>
    ''' One table row. The first three property names are the ones listed in _CamposKey.
    ''' </summary>
    Public Class clsItem
        Public Property CD_PAIS As Short
        Public Property CD_UF As Short
        Public Property CD_FINALIDADE_PROCESSO_TCE As String
        Public Property DS_FINALIDADE_PROCESSO_TCE As String
    End Class

    ''' <summary>
    ''' CD_PAIS comes from the global prefeitura settings, not from a parameter, so every row
    ''' carries the country that is current when GetDados runs.
    ''' </summary>
    Private Function Item(cdUF As Short, cdFinalidadeProcessoTce As String, dsFinalidadeProcessoTce As String) As clsItem
        Return New clsItem With {.CD_PAIS = Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais,
                 .CD_UF = cdUF,
                 .CD_FINALIDADE_PROCESSO_TCE = cdFinalidadeProcessoTce,
                 .DS_FINALIDADE_PROCESSO_TCE = dsFinalidadeProcessoTce}
    End Function


    ''' <summary>
    ''' Rows are added in call order (RS, MG, PR, SP, SC), not in the order the methods are
    ''' declared. A state whose code lookup returns 0 adds no rows, so the list can be empty if no
    ''' lookup succeeds.
    ''' </summary>
    Public Overrides Function GetDados() As System.Collections.Generic.IEnumerable(Of clsItem)
        Dim Dados = New List(Of clsItem)

        AdicionaDadosUFRS(Dados)
        AdicionaDadosUFMG(Dados)
        AdicionaDadosUFPR(Dados)
        AdicionaDadosUFSP(Dados)
        AdicionaDadosUFSC(Dados)

        Return Dados
    End Function

    Private Sub AdicionaDadosUFPR(Dados As List(Of clsItem))
        Dim CD_UF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, "PR")
        ' A result of 0 is treated as the state not existing for this country. Each per-state
        ' method repeats this guard before adding rows.
        If CD_UF = 0 Then
            Exit Sub
        End If

        ' Unlike the other states, PR's codes and descriptions come from clsTCEPR for each value
        ' of its purpose enum, so these rows follow whatever clsTCEPR returns.
        Dados.Add(Item(CD_UF, clsTCEPR.RetornaCodigoFinalidade(clsTCEPR.enuFinalidadeProcessoTCE.COMPRAS_E_SERVICOS), clsTCEPR.RetornaDescricaoFinalidade(clsTCEPR.enuFinalidadeProcessoTCE.COMPRAS_E_SERVICOS)))
        Dados.Add(Item(CD_UF, clsTCEPR.RetornaCodigoFinalidade(clsTCEPR.enuFinalidadeProcessoTCE.OBRAS_E_SERVICOS_ENGENHARIA), clsTCEPR.RetornaDescricaoFinalidade(clsTCEPR.enuFinalidadeProcessoTCE.OBRAS_E_SERVICOS_ENGENHARIA)))
        Dados.Add(Item(CD_UF, clsTCEPR.RetornaCodigoFinalidade(clsTCEPR.enuFinalidadeProcessoTCE.ALIENACAO_BENS), clsTCEPR.RetornaDescricaoFinalidade(clsTCEPR.enuFinalidadeProcessoTCE.ALIENACAO_BENS)))
        Dados.Add(Item(CD_UF, clsTCEPR.RetornaCodigoFinalidade(clsTCEPR.enuFinalidadeProcessoTCE.CONCESSAO_DE_DIREITO_REAL_DE_USO), clsTCEPR.RetornaDescricaoFinalidade(clsTCEPR.enuFinalidadeProcessoTCE.CONCESSAO_DE_DIREITO_REAL_DE_USO)))
        Dados.Add(Item(CD_UF, clsTCEPR.RetornaCodigoFinalidade(clsTCEPR.enuFinalidadeProcessoTCE.CESSAO_DE_DIREITOS), clsTCEPR.RetornaDescricaoFinalidade(clsTCEPR.enuFinalidadeProcessoTCE.CESSAO_DE_DIREITOS)))
    End Sub

    Private Sub AdicionaDadosUFMG(Dados As List(Of clsItem))
        Dim CD_UF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, "MG")

        If CD_UF = 0 Then
            Exit Sub
        End If

        ' MG uses unpadded digits "1" to "7", while SC uses two-digit strings starting at "02".
        ' Because the codes are strings, "2" and "02" never match.
        Dados.Add(Item(CD_UF, "1", "Obras e Serviços de Engenharia"))
        Dados.Add(Item(CD_UF, "2", "Compras e outros Serviços"))
        Dados.Add(Item(CD_UF, "3", "Locação de Imóveis"))
        Dados.Add(Item(CD_UF, "4", "Concessão"))
        Dados.Add(Item(CD_UF, "5", "Permissão"))
        Dados.Add(Item(CD_UF, "6", "Alienação de Bens"))
        Dados.Add(Item(CD_UF, "7", "Compras para Obras e/ou Serviços de Engenharia"))
    End Sub

    Private Sub AdicionaDadosUFSC(Dados As List(Of clsItem))
        Dim CD_UF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, "SC")

        If CD_UF = 0 Then
            Exit Sub
        End If

        Dados.Add(Item(CD_UF, "02", "Obras e Serviços de Engenharia"))
        Dados.Add(Item(CD_UF, "03", "Concessões e Permissões de Serviços Públicos"))
        Dados.Add(Item(CD_UF, "04", "Alienação de bens"))
        Dados.Add(Item(CD_UF, "05", "Concessão e permissão de uso de bem público "))
        Dados.Add(Item(CD_UF, "06", "Aquisição de Bens"))
        Dados.Add(Item(CD_UF, "07", "Contratação de serviços"))
    End Sub

    Private Sub AdicionaDadosUFSP(Dados As List(Of clsItem))
        Dim CD_UF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, "SP")

        If CD_UF = 0 Then
            Exit Sub
        End If

        ' SP has three rows. Here "CSE" means engineering works, while under RS the same code
        ' means purchases and other services.
        Dados.Add(Item(CD_UF, "COM", "Compras e Serviço"))
        Dados.Add(Item(CD_UF, "CSE", "Obras e Serviços de Engenharia"))
        Dados.Add(Item(CD_UF, "CST", "Compras e Serviço TI"))

    End Sub

    Private Sub AdicionaDadosUFRS(Dados As List(Of clsItem))
        Dim CD_UF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, "RS")

        If CD_UF = 0 Then
            Exit Sub
        End If

        ' RS uses three-letter codes across eleven rows. The list keeps insertion order, so the
        ' last three rows are not alphabetical.
        Dados.Add(Item(CD_UF, "ALB", "Alienação de Bens"))
        Dados.Add(Item(CD_UF, "COM", "Compras"))
        Dados.Add(Item(CD_UF, "CON", "Concessão de Uso"))
        Dados.Add(Item(CD_UF, "CSE", "Compras e Outros Serviços"))
        Dados.Add(Item(CD_UF, "LOC", "Locações"))
        Dados.Add(Item(CD_UF, "OSE", "Obras e Serviços de Engenharia"))
        Dados.Add(Item(CD_UF, "OUS", "Outros Serviços"))
        Dados.Add(Item(CD_UF, "PER", "Permissão"))
        Dados.Add(Item(CD_UF, "COL", "Concessão Lei 8.987"))
        Dados.Add(Item(CD_UF, "PRI", "Privatização"))
        Dados.Add(Item(CD_UF, "PPP", "Parceria Público-Privada"))
    End Sub

    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property

    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property
End Class
