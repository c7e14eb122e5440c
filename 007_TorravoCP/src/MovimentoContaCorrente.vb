' Holds the data of one current-account movement: account and unit codes, dates, value, sequence
' numbers and status, plus a list of common-element values attached to it. The class is
' MustInherit, so instances come only from subclasses, such as those built by
' MovimentoContaCorrenteFactory. The factory sets cdContaCorrenteTCE and then fills the element
' list through AdicionaElemento. getElementoById and ExisteElemento both search that same list by
' element id.
Imports GARMETIX.Financeira.Dominio

Public MustInherit Class MovimentoContaCorrente
    Protected _cdContaContabil As Integer
    Protected _cdContaCorrenteTCE As Integer
    Protected _cdTipoMovimento As Integer
    Protected _cdUnidadeGestora As Integer
    Protected _cdUsuario As Integer
    Protected _dtAlteracao As DateTime
    Protected _dtAtual As DateTime
    Protected _dtMovimento As DateTime
    Protected _idTipoValor As Char
    ''' <summary>
    ''' The two sequence numbers and the status start at 0, while fields without an initializer take
    ''' their type defaults.
    ''' </summary>
    Protected _nrSequencia As Integer = 0
    Protected _nrSequenciaCC_TCE As Integer = 0
    Protected _VlMovimento As Decimal
    Protected _idStatus As Integer = 0
    Protected _TipoConta As enumContaCorrente

    ''' <summary>
    ''' The list is created along with the object, so AdicionaElemento works at once without a prior
    ''' call to the ElementosComuns setter.
    ''' </summary>
    Protected _ElementosComuns As New List(Of ElementoComumValor)


    ''' <summary>
    ''' Resets the codes and the value to zero and the account type to Controle, while user, status,
    ''' the other dates and idTipoValor keep their defaults.
    ''' </summary>
    Public Sub New()
        _cdContaContabil = 0
        _cdContaCorrenteTCE = 0
        _cdUnidadeGestora = 0
        _TipoConta = enumContaCorrente.Controle
        _VlMovimento = 0
        ' Assigning Nothing to a DateTime yields DateTime.MinValue, not a null, so an unset
        ' movement date reads as MinValue.
        _dtMovimento = Nothing
        _cdTipoMovimento = 0
    End Sub


    Public Property cdContaContabil As Integer
        Get
            Return Me._cdContaContabil
        End Get
        Set(ByVal value As Integer)
            Me._cdContaContabil = value
        End Set
    End Property


    Public Property cdContaCorrenteTCE As Integer
        Get
            Return Me._cdContaCorrenteTCE
        End Get
        Set(ByVal value As Integer)
            Me._cdContaCorrenteTCE = value
        End Set
    End Property


    Public Property cdTipoMovimento As Integer
        Get
            Return Me._cdTipoMovimento
        End Get
        Set(ByVal value As Integer)
            Me._cdTipoMovimento = value
        End Set
    End Property


    Public Property cdUnidadeGestora As Integer
        Get
            Return Me._cdUnidadeGestora
        End Get
        Set(ByVal value As Integer)
            Me._cdUnidadeGestora = value
        End Set
    End Property


    Public Property cdUsuario As Integer
        Get
            Return Me._cdUsuario
        End Get
        Set(ByVal value As Integer)
            Me._cdUsuario = value
        End Set
    End Property


    Public Property dtAlteracao As DateTime
        Get
            Return Me._dtAlteracao
        End Get
        Set(ByVal value As DateTime)
            Me._dtAlteracao = value
        End Set
    End Property


    Public Property dtAtual As DateTime
        Get
            Return Me._dtAtual
        End Get
        Set(ByVal value As DateTime)
            Me._dtAtual = value
        End Set
    End Property


    Public Property dtMovimento As DateTime
        Get
            Return Me._dtMovimento
        End Get
        Set(ByVal value As DateTime)
            Me._dtMovimento = value
        End Set
    End Property


    Public Property idTipoValor As Char
        Get
            Return Me._idTipoValor
        End Get
        Set(ByVal value As Char)
            Me._idTipoValor = value
        End Set
    End Property


    Public Property nrSequencia As Integer
        Get
            Return Me._nrSequencia
        End Get
        Set(ByVal value As Integer)
            Me._nrSequencia = value
        End Set
    End Property


    Public Property nrSequenciaCC_TCE As Integer
        Get
            Return Me._nrSequenciaCC_TCE
        End Get
        Set(ByVal value As Integer)
            Me._nrSequenciaCC_TCE = value
        End Set
    End Property


    Public Property vlMovimento As Decimal
        Get
            Return Me._VlMovimento
        End Get
        Set(ByVal value As Decimal)
            Me._VlMovimento = value
        End Set
    End Property


    Public Property idStatus As Integer
        Get
            Return Me._idStatus
        End Get
        Set(ByVal value As Integer)
            Me._idStatus = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the live list, so changes made through it alter this movement's elements
    ''' directly, and the setter swaps the reference that every other member then uses.
    ''' </summary>
    Public Property ElementosComuns As List(Of ElementoComumValor)
        Get
            Return _ElementosComuns
        End Get
        Set(value As List(Of ElementoComumValor))
            _ElementosComuns = value
        End Set
    End Property

    ''' <summary>
    ''' Appends with no duplicate check, so two entries with the same IdElemento can coexist, and
    ''' getElementoById then returns the one added first.
    ''' </summary>
    Public Sub AdicionaElemento(ByVal parElemento As ElementoComumValor)
        _ElementosComuns.Add(parElemento)
    End Sub

    ''' <summary>
    ''' A new list is assigned rather than clearing the current one, so a list obtained earlier
    ''' through ElementosComuns keeps its old entries.
    ''' </summary>
    Public Sub LimparElementos()
        _ElementosComuns = New List(Of ElementoComumValor)
    End Sub

    ''' <summary>
    ''' Throws when the list is empty, but returns Nothing when the list has entries and none
    ''' matches, so callers must handle both outcomes; ExisteElemento checks for a match without the
    ''' exception.
    ''' </summary>
    Public Function getElementoById(ByVal parId As enumElementoComum) As ElementoComumValor

        If _ElementosComuns.Count = 0 Then Throw New Exception("MovimentoContaCorrente - Conta Corrente não possui elementos comuns.")

        Return (From locElemento In _ElementosComuns
                Where locElemento.IdElemento = parId
                Select locElemento).FirstOrDefault

    End Function

    ''' <summary>
    ''' Linear scan that stops at the first match; an empty list returns False instead of throwing.
    ''' </summary>
    Public Function ExisteElemento(ByVal parId As enumElementoComum) As Boolean

        For Each locElem As ElementoComumValor In _ElementosComuns

            If locElem.IdElemento = parId Then
                Return True
            End If

        Next

        Return False

    End Function


End Class
