' Holds one configuration record for a standardized entry: an entry id, the date from which it
' applies, an option typed by enumTipoLancamentoPadronizado and a short type code. Each public
' property reads and writes its own private field with no checks, so callers may set values in any
' order and get them back unchanged.
Imports GARMETIX.Financeira.Dominio.Core

Public Class PPALancamentoPadronizadoConfiguracoes
    Inherits EntidadeBase(Of PPALancamentoPadronizadoConfiguracoes)

#Region " Propriedades Privadas "

    Dim _idLancamento As Int32   'Int
    ''' <summary>
    ''' Date is a value type, so an unset vigency reads as Date's default value rather than Nothing.
    ''' </summary>
    Dim _dtVigencia As Date            'Date
    Dim _idOpcao As enumTipoLancamentoPadronizado        'ID_SIM
    Dim _idTipo As Short          'ID_VERBA

#End Region

#Region " Propriedades Públicas "

    Public Property idLancamento As Int32   'Int
        Get
            Return _idLancamento
        End Get
        Set(ByVal value As Int32)
            _idLancamento = value
        End Set
    End Property

    Public Property dtVigencia As Date            'Date
        Get
            Return _dtVigencia
        End Get
        Set(ByVal value As Date)
            _dtVigencia = value
        End Set
    End Property

    Public Property idOpcao As enumTipoLancamentoPadronizado        'ID_SIM
        Get
            Return _idOpcao
        End Get
        Set(ByVal value As enumTipoLancamentoPadronizado)
            _idOpcao = value
        End Set
    End Property

    Public Property idTipo As Short       'ID_VERBA
        Get
            Return _idTipo
        End Get
        Set(ByVal value As Short)
            _idTipo = value
        End Set
    End Property


#End Region

End Class
