' Holds one EFD-Reinf transmission record: the event, send type and status, receipt and XML
' identifiers, the sent and returned file contents, and the amounts of the liquidation document.
' EhValido drives validation through inherited members: it calls Validar, which registers a rule
' on the principal event XML ID through RuleFor and then runs Validate on the instance itself,
' storing the outcome in ValidationResult. ValidationResult reflects that rule only after EhValido
' has run.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization
Imports FluentValidation

Public Class TransmissaoEFDReinf
    Inherits EntidadeBase(Of TransmissaoEFDReinf)

#Region "Atributos"

    ''' <summary>
    ''' Each DataMember Name is the external field name used for its property when serialized, so
    ''' renaming a property keeps that name but editing a Name changes the field it maps to.
    ''' </summary>
    <DataMember(Name:="ID_EVENTO")>
    Public Property Id_Evento As EventoReinf
    <DataMember(Name:="ID_TIPOENVIO")>
    Public Property Id_TipoEnvio As TipoEnvio
    <DataMember(Name:="CD_UNIDADEGESTORA")>
    Public Property Codigo_UnidadeGestora As Integer
    <DataMember(Name:="CD_FORNECEDOR")>
    Public Property Codigo_Fornecedor As Integer
    <DataMember(Name:="ID_PROCESSO")>
    Public Property Id_Processo As Integer
    <DataMember(Name:="NR_SEQUENCIA")>
    Public Property Numero_Sequencia As Integer
    <DataMember(Name:="ID_DOCUMENTO_LIQUIDACAO")>
    Public Property Id_Documento_Liquidacao As Integer
    <DataMember(Name:="ID_STATUS")>
    Public Property Id_Status As StatusTransmissaoReinf
    <DataMember(Name:="DT_HISTORICO")>
    Public Property Data_Historico As Date
    <DataMember(Name:="CD_USUARIO")>
    Public Property Codigo_Usuario As Integer
    <DataMember(Name:="DT_EVENTO")>
    Public Property Data_Evento As Date
    <DataMember(Name:="DT_COMPETENCIA")>
    Public Property Data_Competencia As Date
    <DataMember(Name:="DS_MENSAGEM")>
    Public Property Descricao_Mensagem As String
    <DataMember(Name:="NR_RECIBO")>
    Public Property Numero_Recibo As String
    <DataMember(Name:="ID_EVENTOXML")>
    Public Property Id_EventoXML As String
    <DataMember(Name:="ID_EVENTOXML_RETIFICADO")>
    Public Property Id_EventoXML_Retificado As String
    <DataMember(Name:="DS_ARQUIVO_TRANS")>
    Public Property Arquivo_Transmitir As String
    <DataMember(Name:="DS_ARQUIVO_RETORNO")>
    Public Property Arquivo_Retorno As String
    <DataMember(Name:="DS_EVENTO")>
    Public Property Descricao_Evento As String
    ''' <summary>
    ''' This property and Descricao_Status are the only ones without a DataMember name, yet this is
    ''' the one property the validation checks.
    ''' </summary>
    Public Property Id_EventoXML_Principal As String
    Public Property Descricao_Status As String
    <DataMember(Name:="NR_PROCESSO")>
    Public Property Numero_Processo As String
    <DataMember(Name:="DT_ANO_EMISSAO")>
    Public Property Data_Ano_Emissao As Short
    <DataMember(Name:="NR_EMPENHO")>
    Public Property Numero_Empenho As String
    <DataMember(Name:="TP_DOCUMENTO")>
    Public Property Tipo_Documento As Short
    <DataMember(Name:="NR_DOCUMENTO")>
    Public Property Numero_Documento As String
    <DataMember(Name:="NR_SERIE")>
    Public Property Numero_Serie_Documento As String
    <DataMember(Name:="DS_SERIE")>
    Public Property Descricao_Serie_Documento As String
    <DataMember(Name:="VL_DOCUMENTO")>
    Public Property Valor_Documento As Decimal
    <DataMember(Name:="VL_BASE")>
    Public Property Valor_Base_Documento As Decimal
    <DataMember(Name:="VL_RETENCAO")>
    Public Property Valor_Retencao_Documento As Decimal
    <DataMember(Name:="VL_SERVICOS20")>
    Public Property Valor_Servico_20_Documento As Decimal
    <DataMember(Name:="VL_SERVICOS25")>
    Public Property Valor_Servico_25_Documento As Decimal
    <DataMember(Name:="VL_SERVICOS15")>
    Public Property Valor_Servico_15_Documento As Decimal
    <DataMember(Name:="VL_RETENCAOSUB")>
    Public Property Valor_Retencao_Sub_Documento As Decimal
    <DataMember(Name:="VL_ADICIONALRET")>
    Public Property Valor_Adicional_Retencao_Documento As Decimal
    <DataMember(Name:="VL_ADICIONALRETNR")>
    Public Property Valor_Adicional_Retencao_NaoRetido_Documento As Decimal
    <DataMember(Name:="VL_RETENCAOPRINNE")>
    Public Property Valor_Retencao_Principal_NaoEfetuado_Documento As Decimal
    <DataMember(Name:="VL_BRUTO")>
    Public Property Valor_Bruto_Documento As Decimal
    <DataMember(Name:="VL_CONTRIB_PREVID")>
    Public Property Valor_Contrib_Previd_Documento As Decimal
    <DataMember(Name:="VL_GILRAT")>
    Public Property Valor_Gilrat_Documento As Decimal
    <DataMember(Name:="VL_SENAR")>
    Public Property Valor_Senar_Documento As Decimal
    <DataMember(Name:="VL_CONTRIB_PREVID_NAORETIDO")>
    Public Property Valor_Contrib_Previd_NaoRetido_Documento As Decimal
    <DataMember(Name:="VL_GILRAT_NAORETIDO")>
    Public Property Valor_Gilrat_NaoRetido_Documento As Decimal
    <DataMember(Name:="VL_SENAR_NAORETIDO")>
    Public Property Valor_Senar_NaoRetido_Documento As Decimal
    <DataMember(Name:="EXISTE_CADASTRO_DOCUMENTO")>
    Public Property Existe_Cadastro_Documento As String
    <DataMember(Name:="VALORES_COM_ALTERACAO")>
    Public Property Valores_Com_Alteracao As String
    <DataMember(Name:="VL_LIQUIDADO_LIQUIDACAO")>
    Public Property Valor_Liquidado_Liquidacao As Decimal
    <DataMember(Name:="VL_ESTORNADO_LIQUIDACAO")>
    Public Property Valor_Estornado_Liquidacao As Decimal

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Adds the only rule in this class: the principal event XML ID must be neither null nor empty.
    ''' WithMessage attaches only to the last validator in the chain, NotEmpty, so a blank or
    ''' whitespace string gets just the custom message, while null can also get NotNull's own
    ''' default message.
    ''' </summary>
    Private Sub ValidarEventoXMLPrincipal()

        RuleFor(Function(x) x.Id_EventoXML_Principal).NotNull().NotEmpty().WithMessage("O ID do evento principal deve ser informado.")


    End Sub

    ''' <summary>
    ''' The rule is registered first so that Validate(Me) evaluates it; swapping the two calls would
    ''' validate without it.
    ''' </summary>
    Private Sub Validar()

        ValidarEventoXMLPrincipal()

        ' The entity acts as both validator and validated object, and the result replaces whatever
        ' ValidationResult held before.
        ValidationResult = Validate(Me)

    End Sub

    ''' <summary>
    ''' An Id_EventoXML_Principal of "E1" passes the rule, while Nothing fails it, so IsValid is
    ''' False and the errors stay in ValidationResult for the caller.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean

        Validar()

        Return Me.ValidationResult.IsValid

    End Function

#End Region

End Class
