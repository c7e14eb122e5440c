' Describes one common element of a TCE checking account (its element id, description, field name,
' grid column type and size) and carries a value for it. Values are held in separate string,
' integer, decimal and date slots. Each setValor overload fills the slot for its type, and the
' numeric overloads also refresh the text. The As* properties read back whichever slot was filled.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class ElementoComumValor
    Private _cdContaCorrenteTCE As Integer
    Private _idElemento As enumElementoComum
    Private _dsElemento As String
    Private _dsCampo As String
    Private _idTipoCampo As enuGridColumnType
    Private _nrTamanho As Short
    Private _ValorString As String
    Private _ValorInteger As Integer
    Private _ValorDecimal As Decimal
    Private _ValorDate As Date

    ''' <summary>
    ''' Every value slot starts empty or zero before the parameters are copied in, so unset slots
    ''' read as "", 0 or the default Date.
    ''' </summary>
    Sub New(parcdContaCorrenteTCE As Integer, paridElemento As enumElementoComum, pardsElemento As String, paridTipocampo As enuGridColumnType, pardsCampo As String, parnrTamanho As Short)
        _dsElemento = String.Empty
        _dsCampo = String.Empty
        _nrTamanho = 0
        _ValorString = String.Empty
        _ValorInteger = 0
        _ValorDecimal = 0
        _ValorDate = Nothing
        _cdContaCorrenteTCE = parcdContaCorrenteTCE
        _idElemento = paridElemento
        _dsElemento = pardsElemento
        _dsCampo = String.Empty
        _idTipoCampo = paridTipocampo
        _dsCampo = pardsCampo
        _nrTamanho = parnrTamanho
    End Sub

    Sub setValor(parValor As Integer)
        _ValorInteger = parValor
        ' The Integer converts to Boolean, so only non-zero values update the text. setValor(5)
        ' sets AsString to "5", but setValor(0) leaves the earlier text unchanged.
        If parValor Then
            _ValorString = parValor.ToString
        End If
    End Sub

    ''' <summary>
    ''' The string overload leaves the numeric and date slots untouched.
    ''' </summary>
    Sub setValor(parValor As String)
        _ValorString = parValor
    End Sub

    ''' <summary>
    ''' A date never updates AsString.
    ''' </summary>
    Sub setValor(parValor As Date)
        _ValorDate = parValor
    End Sub

    Sub setValor(parValor As Decimal)
        _ValorDecimal = parValor
        ' Zero again skips the text. ToString uses the current culture, so 1.5 may appear as
        ' "1,5".
        If parValor Then
            _ValorString = parValor.ToString
        End If
    End Sub


    ReadOnly Property cdContaCorrenteTCE As Integer
        Get
            Return _cdContaCorrenteTCE
        End Get
    End Property

    ReadOnly Property IdElemento As enumElementoComum
        Get
            Return _idElemento
        End Get
    End Property

    Property dsElemento As String
        Get
            Return _dsElemento
        End Get
        Set(value As String)
            _dsElemento = value
        End Set
    End Property

    ReadOnly Property DsCampo As String
        Get
            Return _dsCampo
        End Get
    End Property

    ReadOnly Property IdTipoCampo As enuGridColumnType
        Get
            Return _idTipoCampo
        End Get
    End Property

    ReadOnly Property NrTamanho As Short
        Get
            Return _nrTamanho
        End Get
    End Property

    ReadOnly Property AsString As String
        Get
            Return _ValorString
        End Get
    End Property

    ReadOnly Property AsInteger As Integer
        Get
            Return _ValorInteger
        End Get
    End Property

    ReadOnly Property AsDecimal As Decimal
        Get
            Return _ValorDecimal
        End Get
    End Property

    ReadOnly Property AsDate As Date
        Get
            Return _ValorDate
        End Get
    End Property

End Class
