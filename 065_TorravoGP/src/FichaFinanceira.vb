''' <summary>
''' Builds each sheet's Verbas from a flat list of VerbaFichaFinanceiraTemp rows. Every concrete
''' subclass carries a TipoCalculoAttribute, which TipoFolha reads by reflection. The constructor
''' stores its inputs and fills Verbas through the overridable SepararVerbas. The overrides pick
''' rows of the sheet's type and sequence with ObterVerbasDoTipoDeCalculo, drop rows listed in
''' Regras when a RegrasAplicar flag asks for it, and convert the remaining rows with DefinirVerbas.
''' </summary>
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=false)>
Public Class TipoCalculoAttribute
    Inherits Attribute
    Public Property TipoCalculo As TipoCalculo
    Public Sub New(tipoCalculo As TipoCalculo)
        Me.TipoCalculo = tipoCalculo
    End Sub
End Class
Public MustInherit Class FichaFinanceira
    ''' <summary>
    ''' Reads the attribute from the runtime type with inherit true, so a subclass without its own
    ''' tag reports its nearest tagged ancestor's type. If no class in the chain is tagged,
    ''' innerAttr is Nothing and the Return throws.
    ''' </summary>
    Public ReadOnly Property TipoFolha() As TipoCalculo
        Get
            Dim innerAttr =
DirectCast(
    System.Reflection.CustomAttributeExtensions.GetCustomAttribute(element:=[GetType](),
                                                                   attributeType:=GetType(TipoCalculoAttribute),
                                                                   inherit:=true),
    TipoCalculoAttribute)
            Return innerAttr.TipoCalculo
        End Get
    End Property
    Public Property SequenciaHabilitacao As Integer
    Public Property CompetenciaPrestacaoContas As Date
    Public Property Verbas As New System.Collections.Generic.List(Of VerbaFichaFinanceira)
    
    Protected ReadOnly listaVerbas As IEnumerable(Of VerbaFichaFinanceiraTemp)
    Protected ReadOnly _regras As Regras
    Protected ReadOnly _regrasAplicar As RegrasAplicar
    Protected Sub New (competencia As Date, sequenciaHabilitacao As Integer, verbas As IEnumerable (Of VerbaFichaFinanceiraTemp), regras As Regras, regrasAplicar As RegrasAplicar)
        listaVerbas = verbas
        _regras = regras
        _regrasAplicar = regrasAplicar
        Me.CompetenciaPrestacaoContas = competencia
        Me.SequenciaHabilitacao = sequenciaHabilitacao
        ' This call runs last because the overrides read listaVerbas, _regras, _regrasAplicar,
        ' SequenciaHabilitacao and CompetenciaPrestacaoContas, all set above. The call reaches the
        ' subclass override before any subclass constructor body has run.
        Me.Verbas.AddRange(SepararVerbas())
    End Sub

    ''' <summary>
    ''' Returns a new list of rows matching both the type and the sequence, narrowed by
    ''' condicaoAdicional when it is given. Callers can RemoveAll from this list without changing
    ''' listaVerbas.
    ''' </summary>
    Protected Function ObterVerbasDoTipoDeCalculo(tipoCalculo As TipoCalculo, sequenciaHabilitacao As Integer,
                                                  Optional condicaoAdicional As Func(Of VerbaFichaFinanceiraTemp, Boolean)=Nothing) As List(Of VerbaFichaFinanceiraTemp)
        Dim verbas = listaVerbas.Where(Function (v) v.TipoCalculo = tipoCalculo AndAlso v.SequenciaHabilitacao = sequenciaHabilitacao).ToList
        If Not condicaoAdicional Is Nothing Then
            verbas = verbas.Where(condicaoAdicional).ToList
        End If
        Return verbas
    End Function

    ''' <summary>
    ''' The default selection filters on TipoFolha alone, without the sequence match.
    ''' </summary>
    Protected Overridable Function SepararVerbas() As List (Of VerbaFichaFinanceira)
        Return (From v In listaVerbas
                Where v.TipoCalculo = Me.TipoFolha
                Select ConverterVerbaFichaFinanceiraParaVerba(v)).ToList
    End Function
    Protected Function DefinirVerbas(verbas As List(Of VerbaFichaFinanceiraTemp)) As List (Of VerbaFichaFinanceira)
         Return (From v In verbas
        Select ConverterVerbaFichaFinanceiraParaVerba(v)
         ).ToList
    End Function
    ''' <summary>
    ''' Carries over only Verba, TipoVerba and ValorMensal. The fields used for selection are
    ''' dropped.
    ''' </summary>
    Protected Function ConverterVerbaFichaFinanceiraParaVerba(verba As VerbaFichaFinanceiraTemp) As VerbaFichaFinanceira
        Return New VerbaFichaFinanceira () With { .Verba = verba.Verba, .TipoVerba = verba.TipoVerba, .ValorMensal = verba.ValorMensal}
    End Function
End Class
