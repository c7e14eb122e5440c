' Supplies fixed FINALIDADE_PROCESSO rows. Each row links a process purpose from
' enuFinalidadeProcesso to a FINALIDADE_PROCESSO_TCE record for the prefeitura's country and the
' UF whose sgUF is 'SC'. GetDados resolves that UF once and passes it, with the country, to Item.
' Item looks up the TCE record's PKID by the given code and takes the description from the enum.
Imports [AS].Comum

<Obsolete("Não deve mais ser utilziada pois pode sobrescrever o relacionamento feito pelo usuário na tela de cadastro de Finaldiade do Processo")>
Public Class clsTabelaFixa_FENRETEC_FINALIDADE_PROCESSO
    Inherits clsTabelaFixa(Of clsTabelaFixa_FENRETEC_FINALIDADE_PROCESSO.clsItem)

    Private _Tabela As String = "FINALIDADE_PROCESSO"
    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' The key uses the local purpose, not the TCE code. As a result, the ten purposes give ten
    ''' rows even where they share a TCE code.
    ''' </summary>
    Private _CamposKey As String() = New String() {"CD_PAIS", "CD_UF", "CD_FINALIDADE_PROCESSO"}
    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' FK_FINALIDADE_PROCESSO_TCE is read from FINALIDADE_PROCESSO_TCE by country, UF and code, so
    ''' the link depends on that table holding a row for each code passed. CD_FINALIDADE_PROCESSO
    ''' takes the enum value as a Short.
    ''' </summary>
    Private Function Item(ByVal cdPais As Short, ByVal cdUF As Short, ByVal cdFinalidadeProcesso As modEnuProcessoLC.enuFinalidadeProcesso, ByVal cdFinalidadeProcessoTCE As String) As clsItem
        Return New clsItem With {
            .CD_PAIS = cdPais,
            .CD_UF = cdUF,
            .CD_FINALIDADE_PROCESSO = cdFinalidadeProcesso,
            .FK_FINALIDADE_PROCESSO_TCE = clsSQL.LerValorAsInteger($"SELECT PKID FROM FINALIDADE_PROCESSO_TCE WHERE CD_PAIS = {cdPais} AND CD_UF = {cdUF} AND CD_FINALIDADE_PROCESSO_TCE = {clsSQL.StringToSQL(cdFinalidadeProcessoTCE)}"),
            .DS_FINALIDADE_PROCESSO = clsEnumValueUtils.BuscaDescricao(cdFinalidadeProcesso)
        }
    End Function

    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        ' TOP 1 limits the lookup to a single UF row. The lookup runs once here, and its result is
        ' shared by all ten rows.
        Dim cdUF = clsSQL.LerValorAsShort($"SELECT TOP 1 cdUf FROM UnidadeFederacao WHERE cdPais = {modXLIB.glbPrefeitura.cdPais} AND sgUF = {"'SC'"}")
        ' The mapping is many-to-one: Servico, Locacao, Leilao and Concurso all point to "07", and
        ' ServicoEngenharia and Obra both point to "02".
        Return {
            Item(modXLIB.glbPrefeitura.cdPais, cdUF, modEnuProcessoLC.enuFinalidadeProcesso.AquisicaoMateriais, "06"),
            Item(modXLIB.glbPrefeitura.cdPais, cdUF, modEnuProcessoLC.enuFinalidadeProcesso.Servico, "07"),
            Item(modXLIB.glbPrefeitura.cdPais, cdUF, modEnuProcessoLC.enuFinalidadeProcesso.ServicoEngenharia, "02"),
            Item(modXLIB.glbPrefeitura.cdPais, cdUF, modEnuProcessoLC.enuFinalidadeProcesso.Obra, "02"),
            Item(modXLIB.glbPrefeitura.cdPais, cdUF, modEnuProcessoLC.enuFinalidadeProcesso.AlienacaoMoveis, "03"),
            Item(modXLIB.glbPrefeitura.cdPais, cdUF, modEnuProcessoLC.enuFinalidadeProcesso.Locacao, "07"),
            Item(modXLIB.glbPrefeitura.cdPais, cdUF, modEnuProcessoLC.enuFinalidadeProcesso.Leilao, "07"),
            Item(modXLIB.glbPrefeitura.cdPais, cdUF, modEnuProcessoLC.enuFinalidadeProcesso.Concurso, "07"),
            Item(modXLIB.glbPrefeitura.cdPais, cdUF, modEnuProcessoLC.enuFinalidadeProcesso.Convenios, "04"),
            Item(modXLIB.glbPrefeitura.cdPais, cdUF, modEnuProcessoLC.enuFinalidadeProcesso.Adesao, "05")
        }
    End Function

    Public Class clsItem
        Public Property CD_PAIS As Short
        Public Property CD_UF As Short
        Public Property CD_FINALIDADE_PROCESSO As Short
        Public Property FK_FINALIDADE_PROCESSO_TCE As Integer
        Public Property DS_FINALIDADE_PROCESSO As String
    End Class
End Class
