''' <summary>
''' Returns the fixed list of 33 reference sources for estimated values, each tied to the
''' prefeitura's country and the RS state, to the generic clsTabelaFixa base, together with the
''' table name and a three-column key. GetDados builds the array through Item. Item takes only the
''' code, the description and the material-registration origin, and fills in country and state by
''' itself, so every row shares those two values.
''' </summary>
Public Class clsTabelaFixa_TCERS_FONTE_REFERENCIA_VALOR_ESTIMADO_TCE
    Inherits Global.[AS].Comum.clsTabelaFixa(Of clsTabelaFixa_TCERS_FONTE_REFERENCIA_VALOR_ESTIMADO_TCE.clsItem)

    'Esta tabela-fixa faz parte do release 30 com data marcada de 30/09/2014
    'E a tela de manutenção de tabelas-fixas ainda não tinha controle de DT_INICIO_VALIDADE

    Private _Tabela As String = "FONTE_REFERENCIA_VALOR_ESTIMADO_TCE"
    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' CD_FONTE_REFERENCIA is part of the key, so each code listed in GetDados must be distinct;
    ''' the 33 codes listed there are.
    ''' </summary>
    Private _CamposKey As String() = {"CD_PAIS", "CD_UF", "CD_FONTE_REFERENCIA"}
    Public Overrides ReadOnly Property CamposKey() As String()
        Get
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' Country and state are not parameters. Each call reads the country from glbPrefeitura and
    ''' runs its own query for the RS code, so building the full list sends 33 identical queries.
    ''' </summary>
    Private Function Item(cdFonteReferencia As String, dsFonteReferencia As String, origemCadastroMateriais As Integer) As clsItem
        ' With cdPais 1, the format yields SELECT cdUf FROM UnidadeFederacao WHERE cdPais = 1 AND
        ' sgUF = 'RS'. The quotes around RS come from the argument, not from the format string.
        Return New clsItem With
        {
            .CD_PAIS = Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais,
            .CD_UF = Global.[AS].Comum.clsSQL.LerValorAsShort(String.Format("SELECT cdUf FROM UnidadeFederacao WHERE cdPais = {0} AND sgUF = {1} ", Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, "'RS'")),
            .CD_FONTE_REFERENCIA = cdFonteReferencia,
            .DS_FONTE_REFERENCIA = dsFonteReferencia,
            .ORIGEM_CADASTRO_MATERIAIS = origemCadastroMateriais
        }
    End Function

    Public Overrides Function GetDados() As System.Collections.Generic.IEnumerable(Of clsItem)
        ' Every row passes 2 as ORIGEM_CADASTRO_MATERIAIS. A description can differ from its code,
        ' as with ANP, CEHOP or DER_PR.
        Return {
            Item("AGETOP_CIVIL", "AGETOP_CIVIL", 2),
            Item("AGETOP_ROD", "AGETOP RODOVIÁRIA", 2),
            Item("CAERN", "CAERN", 2),
            Item("CEEE", "CEEE", 2),
            Item("COMPOSICAO_PROPRIA", "COMPOSIÇÃO PRÓPRIA", 2),
            Item("CONVENCAO_COLETIVA", "CONVENÇÃO COLETIVA", 2),
            Item("CORSAN", "CORSAN", 2),
            Item("COTACAO", "COTAÇÃO", 2),
            Item("CUB/SINDUSCON", "CUB/SINDUSCON", 2),
            Item("DAER", "DAER", 2),
            Item("ORSE", "ORSE", 2),
            Item("PLEO/FRANARIN", "PLEO/FRANARIN", 2),
            Item("SBC", "SBC", 2),
            Item("SEINFRA", "SEINFRA", 2),
            Item("SUDECAP", "SUDECAP", 2),
            Item("SICRO/DNIT", "SICRO/DNIT", 2),
            Item("SINAPI", "SINAPI", 2),
            Item("SMOV/PMPA", "SMOV/PMPA", 2),
            Item("TCPO/PINI", "TCPO/PINI", 2),
            Item("CPOS", "CPOS", 2),
            Item("EMBASA", "EMBASA", 2),
            Item("SETOP", "SETOP", 2),
            Item("SEDOP", "SEDOP", 2),
            Item("CAEMA", "CAEMA", 2),
            Item("SIURB", "SIURB", 2),
            Item("AGESUL", "AGESUL", 2),
            Item("IOPES", "IOPES", 2),
            Item("ANP", "AGÊNCIA NACIONAL DO PETRÓLEO", 2),
            Item("CAU", "CAU", 2),
            Item("CEHOP", "CEHOP/SP", 2),
            Item("CONTRATACAO_PUBLICA", "CONTRATAÇÃO PÚBLICA", 2),
            Item("CREA", "CREA", 2),
            Item("DER_PR", "DER/PR", 2)
        }
    End Function

    Public Class clsItem
        Public Property CD_PAIS As Short
        Public Property CD_UF As Short
        Public Property CD_FONTE_REFERENCIA As String
        Public Property DS_FONTE_REFERENCIA As String
        Public Property ORIGEM_CADASTRO_MATERIAIS As Integer
    End Class

End Class
