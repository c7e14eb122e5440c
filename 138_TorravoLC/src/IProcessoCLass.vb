''' <summary>
''' Implements IProcesso with read-only properties whose getters contain no code, so each one
''' returns its type's default value: Nothing for the interface-typed properties and strings, zero
''' for numbers and enums, False for Booleans and the default Date. Because the class is marked
''' Obsolete, any code that references it gets a compiler warning. Nothing is stored or computed, so
''' there is no shared state and no required call order.
''' </summary>
<Obsolete>
Public Class IProcessoClass
    Implements IProcesso

    ''' <summary>
    ''' ProcessoDespesas, ProcessoItens and Orgao all return Nothing, so callers must check for
    ''' Nothing before using the objects.
    ''' </summary>
    Public ReadOnly Property ProcessoDespesas As IProcessoDespesas Implements IProcesso.ProcessoDespesas
        Get

        End Get
    End Property

    Public ReadOnly Property ProcessoItens As IProcessoItens Implements IProcesso.ProcessoItens
        Get

        End Get
    End Property

    Public ReadOnly Property Orgao As IOrgao Implements IProcesso.Orgao
        Get

        End Get
    End Property

    ''' <summary>
    ''' Year, type and number all come back as zero, so every instance yields the same combination
    ''' (0, 0, 0) if callers build a process key from them.
    ''' </summary>
    Public ReadOnly Property dtAnoProcesso As Short Implements IProcesso.dtAnoProcesso
        Get

        End Get
    End Property

    Public ReadOnly Property cdTipoProcesso As Short Implements IProcesso.cdTipoProcesso
        Get

        End Get
    End Property

    Public ReadOnly Property nrProcesso As Integer Implements IProcesso.nrProcesso
        Get

        End Get
    End Property

    Public ReadOnly Property cdTipoModalidade As Short Implements IProcesso.cdTipoModalidade
        Get

        End Get
    End Property

    ''' <summary>
    ''' This and the other Boolean flags always return False.
    ''' </summary>
    Public ReadOnly Property EhRegistroPreco As Boolean Implements IProcesso.EhRegistroPreco
        Get

        End Get
    End Property

    ''' <summary>
    ''' The empty getter gives the enum's zero value: its zero-valued member if one is declared,
    ''' otherwise the plain value 0.
    ''' </summary>
    Public ReadOnly Property TipoCredenciamento As Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento Implements IProcesso.TipoCredenciamento
        Get

        End Get
    End Property

    Public ReadOnly Property ProcessoAdjudicado As Boolean Implements IProcesso.ProcessoAdjudicado
        Get

        End Get
    End Property

    Public ReadOnly Property tpCompra As Short Implements IProcesso.tpCompra
        Get

        End Get
    End Property

    Public ReadOnly Property cdRegimeContratacao As Short Implements IProcesso.cdRegimeContratacao
        Get

        End Get
    End Property

    Public ReadOnly Property TipoIProcesso As enuTipoIProcesso Implements IProcesso.TipoIProcesso
        Get

        End Get
    End Property

    Public ReadOnly Property EhConcessao As Boolean Implements IProcesso.EhConcessao
        Get

        End Get
    End Property

    Public ReadOnly Property idForma As Short Implements IProcesso.idForma
        Get

        End Get
    End Property

    ''' <summary>
    ''' This and the string properties below return Nothing rather than an empty string, so calling
    ''' a method on the result, such as Trim, throws NullReferenceException.
    ''' </summary>
    Public ReadOnly Property dsPrazoExecucao As String Implements IProcesso.dsPrazoExecucao
        Get

        End Get
    End Property

    Public ReadOnly Property FKCARACTERISTICAOBJETO As Integer Implements IProcesso.FKCARACTERISTICAOBJETO
        Get

        End Get
    End Property

    Public ReadOnly Property inLC12306 As String Implements IProcesso.inLC12306
        Get

        End Get
    End Property

    Public ReadOnly Property PERMITECOTA As String Implements IProcesso.PERMITECOTA
        Get

        End Get
    End Property

    Public ReadOnly Property cdUnidadeGestora As String Implements IProcesso.cdUnidadeGestora
        Get

        End Get
    End Property

    ''' <summary>
    ''' Returns the default Date, midnight on 1 January of year 1, which equals Date.MinValue.
    ''' </summary>
    Public ReadOnly Property dtExpedicao As Date Implements IProcesso.dtExpedicao
        Get

        End Get
    End Property

    ''' <summary>
    ''' PKID is zero for every instance, so it cannot tell records apart.
    ''' </summary>
    Public ReadOnly Property PKID As Integer Implements IProcesso.PKID
        Get

        End Get
    End Property

    Public ReadOnly Property PossuiProposta As Boolean Implements IProcesso.PossuiProposta
        Get

        End Get
    End Property

    ''' <summary>
    ''' Both of these flags are typed Short, not Boolean, and return 0.
    ''' </summary>
    Public ReadOnly Property EhPregaoEletronico As Short Implements IProcesso.EhPregaoEletronico
        Get

        End Get
    End Property

    Public ReadOnly Property inEletronica As Short Implements IProcesso.inEletronica
        Get

        End Get
    End Property
End Class
