' Defines a value type that holds one vacation-programming record. Dates and several flags are
' stored as strings, other flags as Short, and amounts and percentages as Double. The eight
' single-character fields use VB6FixedString objects, which must be created through InitializeUDT
' before use. Clone builds on that setup: it copies the whole structure and then gives the copy
' its own clones of those eight objects.
Imports VBLibrary

Friend Structure typProgramacaoFerias
    Implements ICloneable

    Public dtInicioConcessao As String
    Public DtFimConcessao As String
    Public NrDiasFeriasConcedidas As Double
    Public NrDiasAbonoConcedidas As Double
    Public NrDiasConcedidasPeriodo As Double
    Public InTipoConcessao As VB6FixedString
    Public cdTipoFerias As Short
    Public InSituacaoConcessao As VB6FixedString
    Public DtPagamento As String
    Public inPgto13Salario As VB6FixedString
    Public inPgtoFerias As VB6FixedString
    Public inPgtoAbono As VB6FixedString
    Public inPgtoAbonoAnt As VB6FixedString
    Public inPgtoMediaFerias As VB6FixedString
    Public inPgtoSalarioMesFerias As VB6FixedString
    Public VlPercTercoFerias As Double
    Public vlPercTercoAbono As Double
    Public vlPercTercoMedia As Double
    Public VlPerc13Salario As Double
    Public vlBaseFerias As Double
    Public vlBaseMedia As Double
    Public SqHabilitacaoFicha As Short
    Public CdTipoMedia As Short
    Public InTipoMedia As String
    Public InPagtoFolha As String
    Public DtPgtoFolha As String
    Public InTransicaoVerbas As String
    Public InVerbasProcesso20 As Short
    Public InVerbasProcesso38 As Short
    Public inPeriodoConcessaoNotEOF As Short
    Public inPagarComoAdto As Short
    Public inPagaAdtoAnalitico As Short
    Public inFeriasProporcional As Short
    Public inMediaProporcional As Short
    Public inPgtoMediaAbono As Short
    Public inMediaAbonoSeparado As Short
    Public inAlterado As String
    Public dtInicioConcessaoAnt As String
    Public inTipoPeriodo As String
    Public inColetivo As Short
    Public inPgtoLiquido As Short
    Public DtFechamento As String
    Public DtAfastamento As String
    Public DtInicioSuspensao As String
    Public inNovoRegistro As String
    Public dsObservacoes As String
    Public flVerbasIntRecProFolha As Short
    Public DtInterrupcao As String
    Public dsMotivoInterrupcao As String
    Public inPagtoFeriasDobro As Short
    Public inTransitarIntegMesInicio As Short
    Public inTemVerbaTipoProcesso20 As Short
    Public inTemVerbaTipoProcesso38 As Short
    Public inTemDoisPeriodos As Short

    ''' <summary>
    ''' A structure cannot declare a parameterless constructor, so this Boolean argument exists only
    ''' to select a constructor that runs InitializeUDT. A default or Dim-declared instance leaves
    ''' the eight fixed-string fields as Nothing.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    ''' <summary>
    ''' Each fixed-string field gets a length of one character. Calling this again replaces those
    ''' objects, which resets the eight fields without touching the others.
    ''' </summary>
    Public Sub InitializeUDT()
        InTipoConcessao = New VB6FixedString(1)
        InSituacaoConcessao = New VB6FixedString(1)
        inPgto13Salario = New VB6FixedString(1)
        inPgtoFerias = New VB6FixedString(1)
        inPgtoAbono = New VB6FixedString(1)
        inPgtoAbonoAnt = New VB6FixedString(1)
        inPgtoMediaFerias = New VB6FixedString(1)
        inPgtoSalarioMesFerias = New VB6FixedString(1)
    End Sub

    Public Function Clone() As typProgramacaoFerias
        ' Assigning Me copies every field. The fixed-string fields are then replaced with their
        ' own Clone results. If InitializeUDT never ran, these calls are made on Nothing and throw
        ' NullReferenceException.
        Dim result As typProgramacaoFerias = Me
        result.InTipoConcessao = InTipoConcessao.Clone()
        result.InSituacaoConcessao = InSituacaoConcessao.Clone()
        result.inPgto13Salario = inPgto13Salario.Clone()
        result.inPgtoFerias = inPgtoFerias.Clone()
        result.inPgtoAbono = inPgtoAbono.Clone()
        result.inPgtoAbonoAnt = inPgtoAbonoAnt.Clone()
        result.inPgtoMediaFerias = inPgtoMediaFerias.Clone()
        result.inPgtoSalarioMesFerias = inPgtoSalarioMesFerias.Clone()
        Return result
    End Function

    ''' <summary>
    ''' The ICloneable form returns the typed copy boxed as Object, so the caller must unbox it back
    ''' to typProgramacaoFerias.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

End Structure
