''' <summary>
''' Holds one row of expense conference data: codes and descriptions for unidade gestora, grupo,
''' tipo de ensino, nível, função, programa, natureza de despesa and categoria econômica, followed
''' by seven Double totals. Every property is a plain get/set over its own private field, with no
''' validation or derivation, so no total is ever recomputed from another here. The class is marked
''' Serializable, so runtime serializers copy the private fields by their names rather than going
''' through the properties.
''' </summary>
<Serializable()>
Public Class ConferenciaDespesaPorSubfuncaoDTO
    ''' <summary>
    ''' Int32 fields start at 0 and String fields at Nothing until set, so a partly filled row reads
    ''' 0 for a missing code instead of failing.
    ''' </summary>
    Private _cdUnidadeGestora As Int32
    Private _cdReduzido As Int32
    ''' <summary>
    ''' Because serialization works on these private fields by name, renaming one changes the
    ''' serialized form and older serialized rows no longer map back onto it.
    ''' </summary>
    Private _ID_GRUPO As Int32
    Private _DS_GRUPO As String
    Private _idTipoEnsino As Int32
    Private _dsTipoEnsino As String
    Private _idNivel As Int32
    Private _dsNivel As String
    Private _cdFuncao As Int32
    Private _dsFuncao As String
    Private _cdPrograma As Int32
    Private _dsPrograma As String
    ''' <summary>
    ''' Unlike the other cd codes this one is a String, so it is stored and compared as text exactly
    ''' as supplied.
    ''' </summary>
    Private _cdNaturezaDespesa As String
    Private _dsCatEconomica As String

    ''' <summary>
    ''' Each of the seven totals is an independent Double; none is derived from the others, so
    ''' callers must set every one they need, and any sums they build from them are binary floating
    ''' point.
    ''' </summary>
    Private _TotalDotacaoInicial As Double
    Private _TotalDotacaoAtualizada As Double
    Private _TotalDespesaEmpenhado As Double
    Private _TotalDespesaALiquidar As Double
    Private _TotalDespesaLiquidado As Double
    Private _TotalDespesaAPagar As Double
    Private _TotalDespesaPago As Double


    ''' <summary>
    ''' Propriedade Pubica
    ''' </summary>
    Public Property cdUnidadeGestora As Int32
        Get
            Return _cdUnidadeGestora
        End Get
        Set(value As Int32)
            _cdUnidadeGestora = value
        End Set
    End Property
    Public Property cdReduzido As Int32
        Get
            Return _cdReduzido
        End Get
        Set(value As Int32)
            _cdReduzido = value
        End Set
    End Property
    Public Property ID_GRUPO As Int32
        Get
            Return _ID_GRUPO
        End Get
        Set(value As Int32)
            _ID_GRUPO = value
        End Set
    End Property
    Public Property DS_GRUPO As String
        Get
            Return _DS_GRUPO
        End Get
        Set(value As String)
            _DS_GRUPO = value
        End Set
    End Property
    ''' <summary>
    ''' Codes and descriptions are set separately, for example idTipoEnsino and dsTipoEnsino;
    ''' nothing here keeps a description consistent with its code.
    ''' </summary>
    Public Property idTipoEnsino As Int32
        Get
            Return _idTipoEnsino
        End Get
        Set(value As Int32)
            _idTipoEnsino = value
        End Set
    End Property
    Public Property dsTipoEnsino As String
        Get
            Return _dsTipoEnsino
        End Get
        Set(value As String)
            _dsTipoEnsino = value
        End Set
    End Property
    Public Property idNivel As Int32
        Get
            Return _idNivel
        End Get
        Set(value As Int32)
            _idNivel = value
        End Set
    End Property
    Public Property dsNivel As String
        Get
            Return _dsNivel
        End Get
        Set(value As String)
            _dsNivel = value
        End Set
    End Property

    ''' <summary>
    ''' The same independence holds for cdFuncao and dsFuncao and for cdPrograma and dsPrograma
    ''' below.
    ''' </summary>
    Public Property cdFuncao As Int32
        Get
            Return _cdFuncao
        End Get
        Set(value As Int32)
            _cdFuncao = value
        End Set
    End Property
    Public Property dsFuncao As String
        Get
            Return _dsFuncao
        End Get
        Set(value As String)
            _dsFuncao = value
        End Set
    End Property
    Public Property cdPrograma As Int32
        Get
            Return _cdPrograma
        End Get
        Set(value As Int32)
            _cdPrograma = value
        End Set
    End Property
    Public Property dsPrograma As String
        Get
            Return _dsPrograma
        End Get
        Set(value As String)
            _dsPrograma = value
        End Set
    End Property

    Public Property cdNaturezaDespesa As String
        Get
            Return _cdNaturezaDespesa
        End Get
        Set(value As String)
            _cdNaturezaDespesa = value
        End Set
    End Property

    Public Property dsCatEconomica As String
        Get
            Return _dsCatEconomica
        End Get
        Set(value As String)
            _dsCatEconomica = value
        End Set
    End Property

    ''' <summary>
    ''' An unset total reads 0.0, which cannot be told apart from a real zero.
    ''' </summary>
    Public Property TotalDotacaoInicial As Double
        Get
            Return _TotalDotacaoInicial
        End Get
        Set(value As Double)
            _TotalDotacaoInicial = value
        End Set
    End Property
    Public Property TotalDotacaoAtualizada As Double
        Get
            Return _TotalDotacaoAtualizada
        End Get
        Set(value As Double)
            _TotalDotacaoAtualizada = value
        End Set
    End Property
    Public Property TotalDespesaEmpenhado As Double
        Get
            Return _TotalDespesaEmpenhado
        End Get
        Set(value As Double)
            _TotalDespesaEmpenhado = value
        End Set
    End Property
    Public Property TotalDespesaALiquidar As Double
        Get
            Return _TotalDespesaALiquidar
        End Get
        Set(value As Double)
            _TotalDespesaALiquidar = value
        End Set
    End Property
    Public Property TotalDespesaLiquidado As Double
        Get
            Return _TotalDespesaLiquidado
        End Get
        Set(value As Double)
            _TotalDespesaLiquidado = value
        End Set
    End Property
    Public Property TotalDespesaAPagar As Double
        Get
            Return _TotalDespesaAPagar
        End Get
        Set(value As Double)
            _TotalDespesaAPagar = value
        End Set
    End Property

    ''' <summary>
    ''' No rounding happens on set, so the value read back is exactly the Double that was written.
    ''' </summary>
    Public Property TotalDespesaPago As Double
        Get
            Return _TotalDespesaPago
        End Get
        Set(value As Double)
            _TotalDespesaPago = value
        End Set
    End Property

End Class
