' Builds per-state lists of official publication vehicles, each with "S"/"N" flags and an optional
' process-type id, for the generic clsTabelaFixa base. GetDados first resolves one process-type id
' and hands it to every filling method. The filling methods attach that id only to the "Edital de
' Convocação" and "Relação de Convidados" rows and leave it Nothing elsewhere. The RS, SC and SP
' methods resolve their state code and add rows only when it is positive. The fallback set is
' always added under the fixed code 99. Rows carry no country, so the key is state plus
' identifier.
Imports [AS].Comum

Public Class clsTabelaFixa_TipoOrgaoOficialPublicacao
    Inherits clsTabelaFixa(Of clsTabelaFixa_TipoOrgaoOficialPublicacao.clsItem)

    Private _Tabela As String = "TipoOrgaoOficialPublicacao"
    ''' <summary>
    ''' clsItem has no country property, so cdUF with cdIdentificador must be unique on their own.
    ''' This holds across the fallback set only while no looked-up state resolves to 99.
    ''' </summary>
    Private _CamposKey As String() = {"cdUF", "cdIdentificador"}

    ''' <summary>
    ''' Tabela associa ao objeto
    ''' </summary>
    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' Campos que compoem a PK
    ''' </summary>
    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

    Public Class clsItem

        Public Property cdUF As Int16
        Public Property cdIdentificador As Int16
        Public Property dsIdentificador As String
        ''' <summary>
        ''' ATIVO and the three POSSUI_ flags are strings, and every row here sets each of them to
        ''' "S" or "N".
        ''' </summary>
        Public Property ATIVO As String
        Public Property POSSUI_FORNECEDOR As String
        Public Property POSSUI_DATA_REMESSA As String
        Public Property POSSUI_DATA_PUBLICACAO As String
        ''' <summary>
        ''' Nullable so that rows unrelated to the resolved process type can hold Nothing.
        ''' </summary>
        Public Property ID_TIPO_PROCESSO As Nullable(Of Integer)

    End Class

    ''' <summary>
    ''' No country is stamped here, unlike the other fixed tables that take the country from
    ''' glbPrefeitura.
    ''' </summary>
    Private Function Item(ByVal cdUF As Int16,
                                   ByVal cdIdentificador As Int16,
                                   ByVal dsIdentificador As String,
                                   ByVal aTIVO As String,
                                   ByVal pOSSUI_FORNECEDOR As String,
                                   ByVal pOSSUI_DATA_REMESSA As String,
                                   ByVal pOSSUI_DATA_PUBLICACAO As String,
                                   ByVal iD_TIPO_PROCESSO As Nullable(Of Integer)) As clsItem
        Return New clsItem With {
                .cdUF = cdUF,
                .cdIdentificador = cdIdentificador,
                .dsIdentificador = dsIdentificador,
                .ATIVO = aTIVO,
                .POSSUI_FORNECEDOR = pOSSUI_FORNECEDOR,
                .POSSUI_DATA_REMESSA = pOSSUI_DATA_REMESSA,
                .POSSUI_DATA_PUBLICACAO = pOSSUI_DATA_PUBLICACAO,
                .ID_TIPO_PROCESSO = iD_TIPO_PROCESSO
                              }
    End Function


    Public Overrides Function GetDados() As System.Collections.Generic.IEnumerable(Of clsItem)
        Dim _List As New List(Of clsItem)
        ' The id is resolved once and reused, so the convocation and guest-list rows of every
        ' state point to the same process type. It is an Integer, so those rows always carry a
        ' value rather than Nothing.
        Dim idTipoProcessoConvite As Integer = Global.[AS].Comum.clsTipoProcessoService.RetornaIdTipoProcesso(CShort(4), CShort(3))

        ' Rows are appended in this order: RS, SC, SP, then the fallback set.
        AdicionaDadosUFRS(_List, idTipoProcessoConvite)
        AdicionaDadosUFSC(_List, idTipoProcessoConvite)
        AdicionaDadosUFSP(_List, idTipoProcessoConvite)
        AdicionaDadosUF99(_List, idTipoProcessoConvite)
        Return _List
    End Function

    Private Sub AdicionaDadosUFRS(ByVal Dados As List(Of clsItem), ByVal idTipoProcessoConvite As Integer)
        Dim cdUF As Int16

        cdUF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.glbPrefeitura.cdPais, "RS")
        ' A positive-only test rejects 0 and any negative code, not just the default value.
        If cdUF > 0 Then
            Dados.Add(Item(cdUF, 1, "Diário Oficial da União", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 2, "Diário Oficial do Estado", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 3, "Diário Oficial do Município", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 4, "Internet", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 5, "Diário Oficial dos Municípios/RS", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 6, "Jornal", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 7, "Mural da Entidade", "S", "S", "S", "S", Nothing))
            ' This row is inactive while its other three flags are "S". SP's board entry is the
            ' reverse: active, with remessa and publication flags "N".
            Dados.Add(Item(cdUF, 8, "Quadro de Avisos", "N", "S", "S", "S", Nothing))
            ' These two rows are inactive and have no supplier or remessa date; only the
            ' publication date flag is "S". They are the only RS rows that carry the process-type
            ' id.
            Dados.Add(Item(cdUF, 9, "Edital de Convocação", "N", "N", "N", "S", idTipoProcessoConvite))
            Dados.Add(Item(cdUF, 10, "Relação de Convidados", "N", "N", "N", "S", idTipoProcessoConvite))
            ' RS skips identifier 11 and numbers 1–10 and then 12–14, so identifiers are not
            ' contiguous.
            Dados.Add(Item(cdUF, 12, "Site Oficial", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 13, "Diário Eletrônico", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 14, "Portal Nacional de Contratações Públicas", "S", "S", "S", "S", Nothing))
        End If
    End Sub

    Private Sub AdicionaDadosUFSP(ByVal Dados As List(Of clsItem), ByVal idTipoProcessoConvite As Integer)
        Dim cdUF As Int16

        cdUF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.glbPrefeitura.cdPais, "SP")
        If cdUF > 0 Then
            Dados.Add(Item(cdUF, 1, "DOU-Diário Oficial da União", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 2, "DOE-Diário Oficial do Estado", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 3, "DOM-Diário Oficial do Município", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 4, "Site da Administração Direta na Internet", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 5, "Jornal de Grande Circulação Nacional", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 6, "Jornal de Grande Circulação Regional/Municipal", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 7, "Outros Sites", "S", "S", "S", "S", Nothing))
            ' Active, but with the supplier and remessa flags "N". No other row in this state has
            ' that flag pattern.
            Dados.Add(Item(cdUF, 8, "Quadro ou mural de acesso público", "S", "N", "N", "S", Nothing))
            Dados.Add(Item(cdUF, 9, "DJE-Diário da Justiça Eletrônico", "S", "S", "S", "S", Nothing))
            ' SP places the process-tied rows at 10 and 11, after its extra court journal entry at
            ' 9.
            Dados.Add(Item(cdUF, 10, "Edital de Convocação", "N", "N", "N", "S", idTipoProcessoConvite))
            Dados.Add(Item(cdUF, 11, "Relação de Convidados", "N", "N", "N", "S", idTipoProcessoConvite))
            Dados.Add(Item(cdUF, 12, "Portal Nacional de Contratações Públicas", "S", "S", "S", "S", Nothing))
        End If
    End Sub

    Private Sub AdicionaDadosUFSC(ByVal Dados As List(Of clsItem), ByVal idTipoProcessoConvite As Integer)
        Dim cdUF As Int16

        cdUF = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.glbPrefeitura.cdPais, "SC")
        ' SC lists 16 vehicles, the longest set, with the process-tied rows at 14 and 15.
        If cdUF > 0 Then
            Dados.Add(Item(cdUF, 1, "Diário Oficial da União", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 2, "Diário Oficial do Estado", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 3, "Diário Oficial do Município", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 4, "Internet", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 5, "Jornal de Circulação Nacional", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 6, "Jornal de Circulação Estadual", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 7, "Jornal de Circulação Regional", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 8, "Jornal Circulação Municipal", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 9, "Mural Público", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 10, "Quadro de Avisos", "N", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 11, "Diário da Justiça", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 12, "Diário da Assembléia", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 13, "Diário Oficial Eletrônico do Tribunal de Contas do Estado", "S", "S", "S", "S", Nothing))
            Dados.Add(Item(cdUF, 14, "Edital de Convocação", "N", "N", "N", "S", idTipoProcessoConvite))
            Dados.Add(Item(cdUF, 15, "Relação de Convidados", "N", "N", "N", "S", idTipoProcessoConvite))
            Dados.Add(Item(cdUF, 16, "Portal Nacional de Contratações Públicas", "S", "S", "S", "S", Nothing))
        End If

    End Sub

    Private Sub AdicionaDadosUF99(ByVal Dados As List(Of clsItem), ByVal idTipoProcessoConvite As Integer)
        ' Added whether or not any state lookup succeeded, so GetDados always returns at least
        ' these 11 rows.
        Const cdUF As Int16 = 99
        Dados.Add(Item(cdUF, 1, "Diário Oficial da União", "S", "S", "S", "S", Nothing))
        Dados.Add(Item(cdUF, 2, "Orgão Oficial do Estado", "S", "S", "S", "S", Nothing))
        Dados.Add(Item(cdUF, 3, "Orgão Oficial", "S", "S", "S", "S", Nothing))
        Dados.Add(Item(cdUF, 4, "Orgão Oficial Eletrônico", "S", "S", "S", "S", Nothing))
        Dados.Add(Item(cdUF, 5, "Jornal de Grande Circulação", "S", "S", "S", "S", Nothing))
        Dados.Add(Item(cdUF, 6, "Jornal Local", "S", "S", "S", "S", Nothing))
        Dados.Add(Item(cdUF, 7, "Mural Público", "S", "S", "S", "S", Nothing))
        Dados.Add(Item(cdUF, 8, "Quadro de Avisos", "N", "S", "S", "S", Nothing))
        ' The same process-tied pair as the states, here numbered 9 and 10.
        Dados.Add(Item(cdUF, 9, "Edital de Convocação", "N", "N", "N", "S", idTipoProcessoConvite))
        Dados.Add(Item(cdUF, 10, "Relação de Convidados", "N", "N", "N", "S", idTipoProcessoConvite))
        Dados.Add(Item(cdUF, 11, "Portal Nacional de Contratações Públicas", "S", "S", "S", "S", Nothing))
    End Sub

End Class
