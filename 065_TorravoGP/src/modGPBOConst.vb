' Declares two value-type records. typInstalacaoCalendario holds calendar settings: one-character
' flags, day counts, verba codes and hour quantities grouped into numbered slots. typVerbaPendente
' holds a pending verba with its formula, sequence and originating verba. Both share one pattern:
' the default structure value leaves their VB6FixedString fields as Nothing, so New(True) or
' InitializeUDT must run before those fields are used. Clone first copies the structure by value,
' then replaces each fixed string with its own clone so the copy does not share them with the
' original.
Option Strict Off
Option Explicit On

Imports VBLibrary


' Definição do Tipo de Calendário
Public Structure typInstalacaoCalendario
	Implements ICloneable
	
	Dim tpCalendario As Short
	Dim cdSituacao As Short
	Dim sqIntervalo As Short
       Dim tpDia As Short
	''' <summary>
	''' Each flag is a fixed string one character long, allocated in InitializeUDT and cloned
	''' individually in Clone.
	''' </summary>
	Dim inPagaProporcional As VB6FixedString
	Dim inPagaProporcionalV As VB6FixedString
	Dim inDeduzHorasTrab As VB6FixedString
	Dim inPerdeAdiantamento As VB6FixedString
	Dim inPerdeContribSindical As VB6FixedString
	Dim inPerdeRepouso As VB6FixedString
	Dim inPerdeFeriado As VB6FixedString
	Dim inPagaFerias As VB6FixedString
	Dim inMovtoVariavel As Short
       Dim InAjusteMes30Dias As Short
       Dim InAjusteFev30Dias As Short '40408   Caso o empregador deseje considerar os 30 dias para o mês de fevereiro
       Dim InAjusteHorasJornada As Short
	Dim InJornadaMensal As Short
       Dim InHorario As Short
	Dim inContaAte31 As Short
	Dim inContaFevAte30 As Short
	''' <summary>
	''' This is a plain String, so InitializeUDT leaves it alone and Clone copies its reference as
	''' is.
	''' </summary>
	Dim inPerdeValeTransporte As String
       'Case 3  Dados Complementares
	
	'Como o que ocorre do PP er trabalhado nos dias e feriados o são descontados do Rep.Remunerado e do proporcional no mês
	
	Dim nrDiasFerInterr As Short 
	''' <summary>
	''' Hour quantities are Double, so they can hold fractions of an hour.
	''' </summary>
	Dim qtHorasDiaFerInterr As Double
	Dim qtHorasExcedFerInterr As Double
	Dim qtHorasNotFerInterr As Double
	Dim qtHorasNotExcedFerInterr As Double
	Dim dtCompetenciaIntervalo As String 
	'Case 4   Movimentacao
       Dim nrDiasRepousoEscala As Short
       Dim nrDiasUteisEscala As Short
       ''' <summary>
       ''' These four verba codes form one set for the daily, excess, night and night-excess hour
       ''' categories, the same four categories the hour fields below are split into.
       ''' </summary>
       Dim cdVerbaHorasDia As Short
       Dim cdVerbaHorasExced As Short
       Dim cdVerbaHorasNot As Short
       Dim cdVerbaHorasNotExced As Short
       Dim nrDiasFalta_1 As Short

	''' <summary>
	''' Slots _1 to _3 each hold a day count plus Unico and Real values for the four hour
	''' categories. Slot _4 has only the Unico values.
	''' </summary>
	Dim nrDias_1 As Short
       Dim qtUnicoHorasDia_1 As Double
       Dim qtUnicoHorasExced_1 As Double
       Dim qtUnicoHorasNot_1 As Double
       Dim qtUnicoHorasNotExced_1 As Double
	Dim qtRealHorasDia_1 As Double
       Dim qtRealHorasExced_1 As Double
       Dim qtRealHorasNot_1 As Double
       Dim qtRealHorasNotExced_1 As Double
	
	Dim nrDias_2 As Short
       Dim qtUnicoHorasDia_2 As Double
       Dim qtUnicoHorasExced_2 As Double
       Dim qtUnicoHorasNot_2 As Double
       Dim qtUnicoHorasNotExced_2 As Double
	Dim qtRealHorasDia_2 As Double
       Dim qtRealHorasExced_2 As Double
       Dim qtRealHorasNot_2 As Double
       Dim qtRealHorasNotExced_2 As Double
	
	Dim nrDias_3 As Short
       Dim qtUnicoHorasDia_3 As Double
       Dim qtUnicoHorasExced_3 As Double
       Dim qtUnicoHorasNot_3 As Double
       Dim qtUnicoHorasNotExced_3 As Double
	Dim qtRealHorasDia_3 As Double
       Dim qtRealHorasExced_3 As Double
       Dim qtRealHorasNot_3 As Double
       Dim qtRealHorasNotExced_3 As Double
	
	Dim nrDias_4 As Short
       Dim qtUnicoHorasDia_4 As Double
       Dim qtUnicoHorasExced_4 As Double
       Dim qtUnicoHorasNot_4 As Double
       Dim qtUnicoHorasNotExced_4 As Double
	
	''' <summary>
	''' A VB structure cannot declare a parameterless constructor, so the Boolean parameter exists
	''' only to allow one. Its value is ignored.
	''' </summary>
	Public Sub New(ByVal dummyArg As Boolean)
		InitializeUDT()
	End Sub
	
	''' <summary>
	''' Replaces all eight flag fields with fresh one-character fixed strings. Calling it again
	''' discards their previous contents.
	''' </summary>
	Public Sub InitializeUDT()
		inPagaProporcional = New VB6FixedString(1)
		inPagaProporcionalV = New VB6FixedString(1)
		inDeduzHorasTrab = New VB6FixedString(1)
		inPerdeAdiantamento = New VB6FixedString(1)
		inPerdeContribSindical = New VB6FixedString(1)
		inPerdeRepouso = New VB6FixedString(1)
		inPerdeFeriado = New VB6FixedString(1)
		inPagaFerias = New VB6FixedString(1)
	End Sub
	''' <summary>
	''' Assigning Me copies every value field. The fixed strings are then replaced by clones. If
	''' InitializeUDT never ran, those fields are Nothing and calling Clone on them fails.
	''' </summary>
	Public Function [Clone]() As typInstalacaoCalendario
		[Clone] = Me
		With Me
			[Clone].inPagaProporcional = inPagaProporcional.Clone
			[Clone].inPagaProporcionalV = inPagaProporcionalV.Clone
			[Clone].inDeduzHorasTrab = inDeduzHorasTrab.Clone
			[Clone].inPerdeAdiantamento = inPerdeAdiantamento.Clone
			[Clone].inPerdeContribSindical = inPerdeContribSindical.Clone
			[Clone].inPerdeRepouso = inPerdeRepouso.Clone
			[Clone].inPerdeFeriado = inPerdeFeriado.Clone
			[Clone].inPagaFerias = inPagaFerias.Clone
		End With
	End Function
	''' <summary>
	''' Satisfies ICloneable by returning the typed clone, boxed as Object.
	''' </summary>
	Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
		Return Me.Clone
	End Function
End Structure
''' <summary>
''' One pending verba entry. Its only reference-type field is the one-character sequence-change
''' flag.
''' </summary>
Public Structure typVerbaPendente
	Implements ICloneable
	
	Dim cdVerba As Short
	Dim CdFormula As Short 
	Dim SqCalculo As Short
	''' <summary>
	''' Allocated with length 1 by InitializeUDT. Until then it is Nothing.
	''' </summary>
	Dim InAlterouSequencia As VB6FixedString
	
	'Verba que originou esta verba pendente.
	Dim cdverbaOrigem As Short
	
	Public Sub New(ByVal dummyArg As Boolean)
		InitializeUDT()
	End Sub
	
	Public Sub InitializeUDT()
		InAlterouSequencia = New VB6FixedString(1)
	End Sub
	''' <summary>
	''' Copies the structure by value, then gives the copy its own clone of the flag. Like the
	''' calendar record, this requires InitializeUDT to have run first.
	''' </summary>
	Public Function [Clone]() As typVerbaPendente
		[Clone] = Me
		With Me
			[Clone].InAlterouSequencia = InAlterouSequencia.Clone
		End With
	End Function
	Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
		Return Me.Clone
	End Function
End Structure
