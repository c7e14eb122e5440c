' Maps a bimester number from 1 to 6 to dates in the year clsBO_ParametrosSistema.anoContabil:
' DataInicio is the first day of its first month, DataFim the last day of its second month, and
' DataCompetencia the first day of its second month. The dates are recomputed from the current
' anoContabil on every read. The constructor and the Numero setter accept any integer, and an
' out-of-range number fails only when a date property is read.
Imports Torravo.AdmDados.Common

Namespace GPComum
Public Class Bimestre

    Private _Numero As Integer
    Private _DataInicio As Date
    Public Property Numero As Integer
        Get
            Return _Numero
        End Get
        Set(value As Integer)
            _Numero = value
        End Set
    End Property

    Public ReadOnly Property DataInicio As Date
        Get
            Return ObterDataInicio(_Numero)
        End Get
    End Property
    Public ReadOnly Property DataFim As Date
        Get
            Return ObterDataFim(_Numero)

        End Get
    End Property
    Public ReadOnly Property DataCompetencia As Date
        Get
            Return ObterDataCompetencia(_Numero)
        End Get
    End Property

    Public Sub New(numero As Integer)
        _Numero = numero
    End Sub

    ''' <summary>
    ''' Bimester n starts on the first day of month 2n-1, so 4 gives the first of July.
    ''' </summary>
    Private Function ObterDataInicio(ByVal Numero As Integer) As Date
        Dim RetorDT As Date
        Dim ano As Integer = clsBO_ParametrosSistema.anoContabil

        Select Case Numero
            Case 1
                RetorDT = New Date(ano, 1, 1)
            Case 2
                RetorDT = New Date(ano, 3, 1)
            Case 3
                RetorDT = New Date(ano, 5, 1)
            Case 4
                RetorDT = New Date(ano, 7, 1)
            Case 5
                RetorDT = New Date(ano, 9, 1)
            Case 6
                RetorDT = New Date(ano, 11, 1)
            Case Else
                Throw New Exception("Número do bimestre inválido.")
        End Select
        Return RetorDT
    End Function

    ''' <summary>
    ''' The end is the next bimester's first day minus one, so bimester 1 ends on February 28 or 29
    ''' depending on the year; bimester 6 is fixed at December 31. Select Case reads the Numero
    ''' property rather than this parameter, and both hold the same value because DataFim passes the
    ''' field.
    ''' </summary>
    Private Function ObterDataFim(ByVal _Numero As Integer) As Date
        Dim RetorDT As Date
        Dim ano As Integer = clsBO_ParametrosSistema.anoContabil
        Select Case Numero
            Case 1
                RetorDT = (New Date(ano, 3, 1)).AddDays(-1)
            Case 2
                RetorDT = (New Date(ano, 5, 1)).AddDays(-1)
            Case 3
                RetorDT = (New Date(ano, 7, 1)).AddDays(-1)
            Case 4
                RetorDT = (New Date(ano, 9, 1)).AddDays(-1)
            Case 5
                RetorDT = (New Date(ano, 11, 1)).AddDays(-1)
            Case 6
                RetorDT = New Date(ano, 12, 31)
            Case Else
                Throw New Exception("Número do bimestre inválido.")
        End Select
        Return RetorDT
    End Function

    ''' <summary>
    ''' The competence is the first day of month 2n, so bimester 3 gives June 1; Select Case here
    ''' also reads the property.
    ''' </summary>
    Private Function ObterDataCompetencia(ByVal _Numero As Integer) As Date
        Dim RetorDT As Date
        Dim ano As Integer = clsBO_ParametrosSistema.anoContabil
        Select Case Numero
            Case 1
                RetorDT = (New Date(ano, 2, 1))
            Case 2
                RetorDT = (New Date(ano, 4, 1))
            Case 3
                RetorDT = (New Date(ano, 6, 1))
            Case 4
                RetorDT = (New Date(ano, 8, 1))
            Case 5
                RetorDT = (New Date(ano, 10, 1))
            Case 6
                RetorDT = New Date(ano, 12, 1)
            Case Else
                Throw New Exception("Número do bimestre inválido.")
        End Select
        Return RetorDT
    End Function

End Class
End Namespace
