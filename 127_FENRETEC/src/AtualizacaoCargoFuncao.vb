''' <summary>
''' Classe que representa uma Atualização de Cargo/Função da classe EF_COSP_ACERTO_CARGO_FUNCAO_DEPE_CORP no ORACLE
''' </summary>
Public Class AtualizacaoCargoFuncao

    Private [Async] As Object

    '-__________________________________________________________________________________
    '-CRITICAS
    Public Property InCargoSemAtoLegal As Boolean

    '___________________________________________________________________________________
    '- CONTROLE
    ''' <summary>
    ''' Guarda o Id retornado na persistência para Tipo e Quadro e Cargos
    ''' </summary>
    Public Property IdRetorno As Integer
    ''' <summary>
    ''' Inclui, Exclui ou Inativa/Finaliza 
    ''' </summary>
    Public Property TipoAtualizacao As Integer

    '_________________________________________________________________________________
    '- PESSOA_NAT_JURIDICA
    ''' <summary>
    ''' Tipo e Ato Legal
    ''' </summary>
    Public Property CdTipoDocumentoLegal As Integer

    ''' <summary>
    ''' The act number and year are stored apart, and NrDocumentoLegal is text, so leading zeros and
    ''' letters are kept.
    ''' </summary>
    Public Property CdAtoPessoal As Integer
    Public Property NrDocumentoLegal As String
    Public Property AnoDocumentoLegal As Integer

    '_________________________________________________________________________________
    '-/ TEXTO_JURIIDICO
    ''' <summary>
    ''' Tipo de Texto Jurídico
    ''' </summary>
    Public Property TipoTextoJuridico As Integer
    Public Property TipoNaturezaTextoJuridico As Integer
    Public Property NumeroTextoJuridico As String

    '-_______________________________________________________________________________
    '- EF_COSP_TIPO_QUADRO_CORP
    ''' <summary>
    ''' Tipo de Quadro 
    ''' </summary>
    Public Property TipoQuadro As Integer

    '-_________________________________________________________________________________
    '-/ EF_COSP_CARGO_FUNCAO_CORP
    Public Property CodigoCargoFuncao As String
    ''' <summary>
    ''' Date properties cannot be null, so an unassigned start or end date reads as Date.MinValue
    ''' and has to be treated as not informed.
    ''' </summary>
    Public Property DataInicioVigenciaCargoFuncao As Date
    Public Property NomeCargoFuncao As String
    Public Property DataFimVigenciaCargoFuncao As Date
    Public Property TipoCargoFuncao As Integer
    Public Property DescricaoCargaHoraria As String
    ''' <summary>
    ''' Decimal keeps fractional weekly hours exact.
    ''' </summary>
    Public Property QuantidadeCargaHoraria As Decimal
    Public Property TipoCargoFinsAcumulacao As Integer
End Class
