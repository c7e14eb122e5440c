' Holds the PASEP figures entered for one Exercicio and Mes: a transfer value, a retained
' percentage and a retained-and-deposited value, stored under the column letters C, H and I. All
' five values are fixed by the constructor and exposed through read-only properties. No property
' derives one figure from another; each returns exactly what was passed in. EhValido accepts every
' instance.
Imports GARMETIX.Financeira.Dominio

Public Class ValoresDigitaveisPASEP
    Inherits Core.EntidadeBase(Of ValoresDigitaveisPASEP)

    Private _Exercicio As Integer
    ''' <summary>
    ''' The month is stored unchecked, so a value such as 13 or 0 is kept as given.
    ''' </summary>
    Private _Mes As Integer

    Private _Valor_Transferencia_Intergovernamentais_Coluna_C As Decimal
    ''' <summary>
    ''' The percentage is kept as a plain Decimal; nothing here applies it to column C.
    ''' </summary>
    Private _Valor_Percentual_Pasep_Retido_Coluna_H As Decimal
    Private _Valor_Pasep_Retido_Depositado_Coluna_I As Decimal

    Public ReadOnly Property Exercicio As Integer
        Get
            Return _Exercicio
        End Get
    End Property

    Public ReadOnly Property Mes As Integer
        Get
            Return _Mes
        End Get
    End Property

    Public ReadOnly Property Valor_Transferencia_Intergovernamentais_Coluna_C As Decimal
        Get
            Return _Valor_Transferencia_Intergovernamentais_Coluna_C
        End Get
    End Property

    Public ReadOnly Property Valor_Percentual_Pasep_Retido_Coluna_H As Decimal
        Get
            Return _Valor_Percentual_Pasep_Retido_Coluna_H
        End Get
    End Property

    Public ReadOnly Property Valor_Pasep_Retido_Depositado_Coluna_I As Decimal
        Get
            Return _Valor_Pasep_Retido_Depositado_Coluna_I
        End Get
    End Property

    ''' <summary>
    ''' Each argument maps one-to-one onto the field with the same name, with no rounding or range
    ''' checks.
    ''' </summary>
    Public Sub New(exercicio As Integer, mes As Integer,
                   valor_transferencia_intergovernamentais_coluna_c As Decimal, valor_percentual_pasep_retido_coluna_h As Decimal,
                   valor_pasep_retido_depositado_coluna_i As Decimal)
        _Exercicio = exercicio
        _Mes = mes
        _Valor_Transferencia_Intergovernamentais_Coluna_C = valor_transferencia_intergovernamentais_coluna_c
        _Valor_Percentual_Pasep_Retido_Coluna_H = valor_percentual_pasep_retido_coluna_h
        _Valor_Pasep_Retido_Depositado_Coluna_I = valor_pasep_retido_depositado_coluna_i
    End Sub

    ''' <summary>
    ''' Always returns True, so the values are never checked against one another.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function

End Class
