Option Strict On
Option Explicit On
<Serializable()>
Public Class clsMesCronograma
    Implements ICloneable

    Sub New()

    End Sub
    ''' <summary>
    ''' Construtor.
    ''' </summary>
    ''' <param name="pMes">Número do mês.</param>
    ''' <param name="pValorCronograma">Valor de cronograma do mês.</param>
    Sub New(ByVal pMes As Short, ByVal pValorCronograma As Double)
        Mes = pMes
        '
        'Valores sempre calculados na pesquisa com a liberação.
        SaldoMes = 0
        SaldoAte = 0
        ' SaldoAteBkp holds the cumulative balance before any spread, so clearing the spread can
        ' put SaldoAte back.
        SaldoAteBkp = 0
        '

        ValorCronograma = pValorCronograma

    End Sub
    Public Property Mes As Short
    Public Property SaldoMes As Double

    Public Property SaldoAte As Double

    Public Property SaldoAteBkp As Double

    Public Property ValorCronograma As Double

    ''' <summary>
    ''' Clona objeto
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' All properties are Short or Double values, so the shallow copy is a fully independent
        ' month that later edits to the original do not reach.
        Return Me.MemberwiseClone()
    End Function
End Class
