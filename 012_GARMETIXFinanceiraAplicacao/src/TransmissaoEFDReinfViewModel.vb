' Holds one transmission record for a Reinf event: ids and codes, the event and send type, a
' status, dates, message and receipt text, XML event ids, two text payloads, and a set of document
' and settlement amounts. Each property only returns and stores its private field, with no checks,
' conversions or links between properties, so a caller reads back exactly what it assigned. Unset
' fields keep the type's default: 0 for numbers and enums, False for EhExclusao, DateTime.MinValue
' for dates and Nothing for strings. The class also derives from FluentValidation's
' AbstractValidator of its own type, so one object can hold the data and also act as a validator
' for that type.
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Deriving from AbstractValidator(Of TransmissaoEFDReinfViewModel) gives instances the
''' FluentValidation Validate methods for objects of this same type; the property declarations below
''' register no rules of their own.
''' </summary>
Public Class TransmissaoEFDReinfViewModel
	Inherits FluentValidation.AbstractValidator(Of TransmissaoEFDReinfViewModel)

    ''' <summary>
    ''' Integer here and Int32 in later fields are the same 32-bit type, so values pass between them
    ''' with no conversion or overflow risk.
    ''' </summary>
    Private _Id As Integer
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

	''' <summary>
	''' Enum-typed, so until assigned it holds the enum's zero value, which reads back as a normal
	''' member whenever the enum declares one equal to 0.
	''' </summary>
	Private _Id_Evento As EventoReinf
	Public Property Id_Evento() As EventoReinf
		Get
			Return _Id_Evento
		End Get
		Set(ByVal value As EventoReinf)
			_Id_Evento = value
		End Set
	End Property

    ''' <summary>
    ''' Kept apart from Id_TipoEnvio_Original, so assigning either send type leaves the other one as
    ''' it was.
    ''' </summary>
    Private _Id_TipoEnvio As TipoEnvio
    Public Property Id_TipoEnvio() As TipoEnvio
        Get
            Return _Id_TipoEnvio
        End Get
        Set(ByVal value As TipoEnvio)
            _Id_TipoEnvio = value
        End Set
    End Property

	Private _Codigo_UnidadeGestora As Int32
	Public Property Codigo_UnidadeGestora() As Int32
		Get
			Return _Codigo_UnidadeGestora
		End Get
		Set(ByVal value As Int32)
			_Codigo_UnidadeGestora = value
		End Set
	End Property

	Private _Codigo_Fornecedor As Int32
	Public Property Codigo_Fornecedor() As Int32
		Get
			Return _Codigo_Fornecedor
		End Get
		Set(ByVal value As Int32)
			_Codigo_Fornecedor = value
		End Set
	End Property

	Private _Id_Processo As Int32 '3.1.1 – Ajustado nome
	Public Property Id_Processo() As Int32
		Get
			Return _Id_Processo
		End Get
		Set(ByVal value As Int32)
			_Id_Processo = value
		End Set
	End Property

	Private _Numero_Sequencia As Int32 '3.1.1 – Ajustado nome
	Public Property Numero_Sequencia() As Int32
		Get
			Return _Numero_Sequencia
		End Get
		Set(ByVal value As Int32)
			_Numero_Sequencia = value
		End Set
	End Property

	Private _Id_Documento_Liquidacao As Int32 '3.1.1 – Ajustado nome
	Public Property Id_Documento_Liquidacao() As Int32
		Get
			Return _Id_Documento_Liquidacao
		End Get
		Set(ByVal value As Int32)
			_Id_Documento_Liquidacao = value
		End Set
	End Property

	''' <summary>
	''' Starts at the enum's zero value like the other enum fields; nothing in this class moves the
	''' status forward, so every change comes from the caller.
	''' </summary>
	Private _Id_Status As StatusTransmissaoReinf '3.1.1
	Public Property Id_Status() As StatusTransmissaoReinf
		Get
			Return _Id_Status
		End Get
		Set(ByVal value As StatusTransmissaoReinf)
			_Id_Status = value
		End Set
	End Property

	''' <summary>
	''' DateTime is a value type, so an unset date reads as DateTime.MinValue, never Nothing; code
	''' that checks whether a date was filled has to compare against that value.
	''' </summary>
	Private _Data_Historico As DateTime '3.1.1
	Public Property Data_Historico() As DateTime
		Get
			Return _Data_Historico
		End Get
		Set(ByVal value As DateTime)
			_Data_Historico = value
		End Set
	End Property

	''' <summary>
	''' Int32 here, but UsuarioViewModel.cdUsuario is Short; copying a value such as 40000 from this
	''' property into that one throws OverflowException at the narrowing conversion.
	''' </summary>
	Private _Codigo_Usuario As Int32
	Public Property Codigo_Usuario() As Int32
		Get
			Return _Codigo_Usuario
		End Get
		Set(ByVal value As Int32)
			_Codigo_Usuario = value
		End Set
	End Property

	Private _Data_Competencia As DateTime
	Public Property Data_Competencia() As DateTime
		Get
			Return _Data_Competencia
		End Get
		Set(ByVal value As DateTime)
			_Data_Competencia = value
		End Set
	End Property

	Private _Data_Evento As DateTime
	Public Property Data_Evento() As DateTime
		Get
			Return _Data_Evento
		End Get
		Set(ByVal value As DateTime)
			_Data_Evento = value
		End Set
	End Property

	''' <summary>
	''' Strings start as Nothing, which is not the same as an empty string, so string methods called
	''' on an unset value throw NullReferenceException.
	''' </summary>
	Private _Descricao_Mensagem As String
	Public Property Descricao_Mensagem() As String
		Get
			Return _Descricao_Mensagem
		End Get
		Set(ByVal value As String)
			_Descricao_Mensagem = value
		End Set
	End Property

	Private _Numero_Recibo As String
	Public Property Numero_Recibo() As String
		Get
			Return _Numero_Recibo
		End Get
		Set(ByVal value As String)
			_Numero_Recibo = value
		End Set
	End Property

	''' <summary>
	''' This, Id_EventoXML_Retificado and Id_EventoXML_Principal are three separate string fields;
	''' none is filled from another, so each one has to be assigned on its own.
	''' </summary>
	Private _Id_EventoXML As String
	Public Property Id_EventoXML() As String
		Get
			Return _Id_EventoXML
		End Get
		Set(ByVal value As String)
			_Id_EventoXML = value
		End Set
	End Property

	Private _Id_EventoXML_Retificado As String
	Public Property Id_EventoXML_Retificado() As String
		Get
			Return _Id_EventoXML_Retificado
		End Get
		Set(ByVal value As String)
			_Id_EventoXML_Retificado = value
		End Set
	End Property

	''' <summary>
	''' Arquivo_Transmitir and Arquivo_Retorno are plain strings with no length or format check, so
	''' any text, including Nothing, is stored as given.
	''' </summary>
	Private _Arquivo_Transmitir As String
	Public Property Arquivo_Transmitir() As String
		Get
			Return _Arquivo_Transmitir
		End Get
		Set(ByVal value As String)
			_Arquivo_Transmitir = value
		End Set
	End Property

	Private _Arquivo_Retorno As String
	Public Property Arquivo_Retorno() As String
		Get
			Return _Arquivo_Retorno
		End Get
		Set(ByVal value As String)
			_Arquivo_Retorno = value
		End Set
	End Property

    Private _Descricao_Evento As String
    Public Property Descricao_Evento() As String
        Get
            Return _Descricao_Evento
        End Get
        Set(ByVal value As String)
            _Descricao_Evento = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from Id_Evento; setting the current event does not copy it here, and setting this
    ''' one leaves Id_Evento unchanged.
    ''' </summary>
    Private _Id_Evento_Original As EventoReinf
    Public Property Id_Evento_Original() As EventoReinf
        Get
            Return _Id_Evento_Original
        End Get
        Set(ByVal value As EventoReinf)
            _Id_Evento_Original = value
        End Set
    End Property

    ''' <summary>
    ''' Reads False on a new instance until a caller sets it.
    ''' </summary>
    Private _EhExclusao As Boolean
    Public Property EhExclusao() As Boolean
        Get
            Return _EhExclusao
        End Get
        Set(ByVal value As Boolean)
            _EhExclusao = value
        End Set
    End Property

    Private _Id_EventoXML_Principal As String '3.1.1
    Public Property Id_EventoXML_Principal() As String
        Get
            Return _Id_EventoXML_Principal
        End Get
        Set(ByVal value As String)
            _Id_EventoXML_Principal = value
        End Set
    End Property

    Private _Descricao_Log_Sistema As String
    Public Property Descricao_Log_Sistema() As String
        Get
            Return _Descricao_Log_Sistema
        End Get
        Set(ByVal value As String)
            _Descricao_Log_Sistema = value
        End Set
    End Property

    ''' <summary>
    ''' Paired by name with Id_TipoEnvio, but the two are independent fields with no code keeping
    ''' them in step.
    ''' </summary>
    Private _Id_TipoEnvio_Original As TipoEnvio '3.1.2
    Public Property Id_TipoEnvio_Original() As TipoEnvio
        Get
            Return _Id_TipoEnvio_Original
        End Get
        Set(ByVal value As TipoEnvio)
            _Id_TipoEnvio_Original = value
        End Set
    End Property

    Private _Descricao_Status As String '3.1.2
    Public Property Descricao_Status() As String
        Get
            Return _Descricao_Status
        End Get
        Set(ByVal value As String)
            _Descricao_Status = value
        End Set
    End Property

    Private _Numero_Processo As String '3.1.3
    Public Property Numero_Processo() As String
        Get
            Return _Numero_Processo
        End Get
        Set(ByVal value As String)
            _Numero_Processo = value
        End Set
    End Property

    ''' <summary>
    ''' Short holds -32768 through 32767; assigning an Integer outside that range, such as 40000,
    ''' throws OverflowException at the narrowing conversion, before the setter runs.
    ''' </summary>
    Private _Data_Ano_Emissao As Short '3.1.3
    Public Property Data_Ano_Emissao() As Short
        Get
            Return _Data_Ano_Emissao
        End Get
        Set(ByVal value As Short)
            _Data_Ano_Emissao = value
        End Set
    End Property

    Private _Numero_Empenho As String '3.1.3
    Public Property Numero_Empenho() As String
        Get
            Return _Numero_Empenho
        End Get
        Set(ByVal value As String)
            _Numero_Empenho = value
        End Set
    End Property

    ''' <summary>
    ''' Same Short range as Data_Ano_Emissao, with the same OverflowException when a wider value out
    ''' of range is assigned.
    ''' </summary>
    Private _Tipo_Documento As Short '3.1.3
    Public Property Tipo_Documento() As Short
        Get
            Return _Tipo_Documento
        End Get
        Set(ByVal value As Short)
            _Tipo_Documento = value
        End Set
    End Property

    Private _Numero_Documento As String '3.1.3
    Public Property Numero_Documento() As String
        Get
            Return _Numero_Documento
        End Get
        Set(ByVal value As String)
            _Numero_Documento = value
        End Set
    End Property

    Private _Numero_Serie_Documento As String '3.1.3
    Public Property Numero_Serie_Documento() As String
        Get
            Return _Numero_Serie_Documento
        End Get
        Set(ByVal value As String)
            _Numero_Serie_Documento = value
        End Set
    End Property

    Private _Descricao_Serie_Documento As String '3.1.3
    Public Property Descricao_Serie_Documento() As String
        Get
            Return _Descricao_Serie_Documento
        End Get
        Set(ByVal value As String)
            _Descricao_Serie_Documento = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal amounts are exact in base 10, so 0.1 + 0.2 gives exactly 0.3; an unset amount reads
    ''' 0 and cannot be told apart from an amount really equal to zero.
    ''' </summary>
    Private _Valor_Documento As Decimal '3.1.3
    Public Property Valor_Documento() As Decimal
        Get
            Return _Valor_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Documento = value
        End Set
    End Property

    Private _Valor_Base_Documento As Decimal '3.1.3
    Public Property Valor_Base_Documento() As Decimal
        Get
            Return _Valor_Base_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Base_Documento = value
        End Set
    End Property

    Private _Valor_Retencao_Documento As Decimal '3.1.3
    Public Property Valor_Retencao_Documento() As Decimal
        Get
            Return _Valor_Retencao_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Retencao_Documento = value
        End Set
    End Property

	'Inicio 3.1.5 - R-3010
	Private _Valor_Servico_20_Documento As Decimal
	''' <summary>
	''' Each of the three Valor_Servico amounts is its own field; no property computes one from
	''' another or from Valor_Documento, so any totals are left to the caller.
	''' </summary>
	Public Property Valor_Servico_20_Documento() As Decimal
		Get
			Return _Valor_Servico_20_Documento
		End Get
		Set(ByVal value As Decimal)
			_Valor_Servico_20_Documento = value
		End Set
	End Property

	Private _Valor_Servico_25_Documento As Decimal
	Public Property Valor_Servico_25_Documento() As Decimal
		Get
			Return _Valor_Servico_25_Documento
		End Get
		Set(ByVal value As Decimal)
			_Valor_Servico_25_Documento = value
		End Set
	End Property

	Private _Valor_Servico_15_Documento As Decimal
	Public Property Valor_Servico_15_Documento() As Decimal
		Get
			Return _Valor_Servico_15_Documento
		End Get
		Set(ByVal value As Decimal)
			_Valor_Servico_15_Documento = value
		End Set
	End Property
	'Final 3.1.5

    Private _Valor_Retencao_Sub_Documento As Decimal '3.1.3
    Public Property Valor_Retencao_Sub_Documento() As Decimal
        Get
            Return _Valor_Retencao_Sub_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Retencao_Sub_Documento = value
        End Set
    End Property

    Private _Valor_Adicional_Retencao_Documento As Decimal '3.1.3
    Public Property Valor_Adicional_Retencao_Documento() As Decimal
        Get
            Return _Valor_Adicional_Retencao_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Adicional_Retencao_Documento = value
        End Set
    End Property

    Private _Valor_Adicional_Retencao_NaoRetido_Documento As Decimal '3.1.3
    Public Property Valor_Adicional_Retencao_NaoRetido_Documento() As Decimal
        Get
            Return _Valor_Adicional_Retencao_NaoRetido_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Adicional_Retencao_NaoRetido_Documento = value
        End Set
    End Property

    ''' <summary>
    ''' Stored next to the retained amounts but not tied to them: changing this value leaves
    ''' Valor_Retencao_Documento and the other retention fields as they were.
    ''' </summary>
    Private _Valor_Retencao_Principal_NaoEfetuado_Documento As Decimal '3.1.5
    Public Property Valor_Retencao_Principal_NaoEfetuado_Documento() As Decimal
        Get
            Return _Valor_Retencao_Principal_NaoEfetuado_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Retencao_Principal_NaoEfetuado_Documento = value
        End Set
    End Property

    ''' <summary>
    ''' Not derived from the base, retention or service amounts; whatever the caller sets is
    ''' returned, even if it differs from any sum of those fields.
    ''' </summary>
    Private _Valor_Bruto_Documento As Decimal '3.1.3
    Public Property Valor_Bruto_Documento() As Decimal
        Get
            Return _Valor_Bruto_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Bruto_Documento = value
        End Set
    End Property

    Private _Valor_Contrib_Previd_Documento As Decimal '3.1.3
    Public Property Valor_Contrib_Previd_Documento() As Decimal
        Get
            Return _Valor_Contrib_Previd_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Contrib_Previd_Documento = value
        End Set
    End Property

    Private _Valor_Gilrat_Documento As Decimal '3.1.3
    Public Property Valor_Gilrat_Documento() As Decimal
        Get
            Return _Valor_Gilrat_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Gilrat_Documento = value
        End Set
    End Property

    Private _Valor_Senar_Documento As Decimal '3.1.3
    Public Property Valor_Senar_Documento() As Decimal
        Get
            Return _Valor_Senar_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Senar_Documento = value
        End Set
    End Property

    Private _Valor_Contrib_Previd_NaoRetido_Documento As Decimal '3.1.5
    Public Property Valor_Contrib_Previd_NaoRetido_Documento() As Decimal
        Get
            Return _Valor_Contrib_Previd_NaoRetido_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Contrib_Previd_NaoRetido_Documento = value
        End Set
    End Property

    Private _Valor_Gilrat_NaoRetido_Documento As Decimal '3.1.5
    Public Property Valor_Gilrat_NaoRetido_Documento() As Decimal
        Get
            Return _Valor_Gilrat_NaoRetido_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Gilrat_NaoRetido_Documento = value
        End Set
    End Property

    Private _Valor_Senar_NaoRetido_Documento As Decimal '3.1.5
    Public Property Valor_Senar_NaoRetido_Documento() As Decimal
        Get
            Return _Valor_Senar_NaoRetido_Documento
        End Get
        Set(ByVal value As Decimal)
            _Valor_Senar_NaoRetido_Documento = value
        End Set
    End Property

    ''' <summary>
    ''' Held as free text with no format enforced, so any string the caller uses as a marker, or
    ''' Nothing, is accepted.
    ''' </summary>
    Private _Existe_Cadastro_Documento As String '3.1.6.3
    Public Property Existe_Cadastro_Documento() As String
        Get
            Return _Existe_Cadastro_Documento
        End Get
        Set(ByVal value As String)
            _Existe_Cadastro_Documento = value
        End Set
    End Property

    ''' <summary>
    ''' Also free text; the class does not parse it or compare it with the amount fields.
    ''' </summary>
    Private _Valores_Com_Alteracao As String '3.1.6.3
    Public Property Valores_Com_Alteracao() As String
        Get
            Return _Valores_Com_Alteracao
        End Get
        Set(ByVal value As String)
            _Valores_Com_Alteracao = value
        End Set
    End Property

	''' <summary>
	''' Kept apart from Valor_Estornado_Liquidacao with no net value computed: setting 100 here and
	''' 30 there stores both as given, and nothing in the class yields 70.
	''' </summary>
	Private _Valor_Liquidado_Liquidacao As Decimal '3.1.6.4
	Public Property Valor_Liquidado_Liquidacao() As Decimal
		Get
			Return _Valor_Liquidado_Liquidacao
		End Get
		Set(ByVal value As Decimal)
			_Valor_Liquidado_Liquidacao = value
		End Set
	End Property

	Private _Valor_Estornado_Liquidacao As Decimal '3.1.6.4
	Public Property Valor_Estornado_Liquidacao() As Decimal
		Get
			Return _Valor_Estornado_Liquidacao
		End Get
		Set(ByVal value As Decimal)
			_Valor_Estornado_Liquidacao = value
		End Set
	End Property

End Class
