' Value-type record of Short, Double, String and VB6FixedString fields. Its nine fixed-string
' fields are only allocated by InitializeUDT, which the Boolean constructor runs, so the record
' must be set up that way before use. Clone copies the whole structure and then gives the copy its
' own clone of each fixed-string field. The ICloneable implementation returns that same result
' boxed as Object.
Imports VBLibrary

Public Structure VerbaFicha0005
    Implements ICloneable

    Public cdverba As Short
    Public cdFaixaTempo As Short
    Public cdverbaOrigem As Short
    Public cdverbaDestino As Short
    Public TpCategoria As VB6FixedString
    Public TpReferencia As VB6FixedString
    Public inRetificacao As VB6FixedString
    Public DtCompetencia As String
    Public tpCalculo As Short
    Public sqHabilitacao As Short
    Public inHabilitadoMovto As VB6FixedString
    Public inHabilitadoProcesso As VB6FixedString
    Public inGravaFichaProcesso As VB6FixedString
    Public inGravaFicha As VB6FixedString
    Public inProporcional As VB6FixedString
    Public vlComplemento As VB6FixedString
    Public vlBaseCalculo As Double
    Public VlIntegral As Double
    Public VlMensal As Double
    Public QtIntegral As Double
    Public QtMensal As Double
    Public vlIntegralC As Double
    Public vlIntegralD As Double
    Public vlAuxiliar As Double
    Public qtHorasIntegral As Double
    Public qtHorasMensal As Double
    
    ''' <summary>
    ''' The Boolean value is never read; calling this constructor rather than New VerbaFicha0005()
    ''' is what runs InitializeUDT.
    ''' </summary>
    Public Sub New(dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ' Sets the fixed lengths: seven fields of one character, inProporcional of 5 and
        ' vlComplemento of 8.
        TpCategoria = New VB6FixedString(1)
        TpReferencia = New VB6FixedString(1)
        inRetificacao = New VB6FixedString(1)
        inHabilitadoMovto = New VB6FixedString(1)
        inHabilitadoProcesso = New VB6FixedString(1)
        inGravaFichaProcesso = New VB6FixedString(1)
        inGravaFicha = New VB6FixedString(1)
        inProporcional = New VB6FixedString(5)
        vlComplemento = New VB6FixedString(8)
    End Sub

    Public Function Clone() As VerbaFicha0005
        ' Assigning Me copies the structure, so the Short, Double and String fields come across
        ' directly. DtCompetencia needs no extra step because .NET strings are immutable.
        Dim array = Me
        ' Calls Clone on each fixed-string field, so InitializeUDT must have run on Me first or
        ' these calls fail on Nothing.
        array.TpCategoria = Me.TpCategoria.Clone()
        array.TpReferencia = Me.TpReferencia.Clone()
        array.inRetificacao = Me.inRetificacao.Clone()
        array.inHabilitadoMovto = Me.inHabilitadoMovto.Clone()
        array.inHabilitadoProcesso = Me.inHabilitadoProcesso.Clone()
        array.inGravaFichaProcesso = Me.inGravaFichaProcesso.Clone()
        array.inGravaFicha = Me.inGravaFicha.Clone()
        array.inProporcional = Me.inProporcional.Clone()
        array.vlComplemento = Me.vlComplemento.Clone()
        Return array
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure
