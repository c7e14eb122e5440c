' Holds one suspension window, from Dt_Inicio_Suspensao to Dt_Fim_Suspensao, together with two
' execution dates and an integer setting. Its methods test dates and periods against that window,
' always treating both ends as inclusive. DiasAExcluir measures the overlap but does not check
' that one exists, so callers usually test CoincideComPeriodoDaLei first. The window dates must be
' set before any method is called.
Namespace GP.Dominio.DataModels
    Public Class ParametrizacaoLeiComp17320Model
        Private _Pk_Id As Integer
        Private _Dt_Inicio_Suspensao As Date
        Private _Dt_Fim_Suspensao As Date
        Private _Dt_Exec_Desfazer_Historico_Salarial As Date
        Private _Dt_Exec_Suspensao_Benef_Tempo_Servico As Date
        Private _Suspender_Progressao_Salarial As Integer

        Public Property Pk_Id() As Integer
            Get
                Return _Pk_Id
            End Get
            Set(ByVal value As Integer)
                _Pk_Id = value
            End Set
        End Property

        Public Property Dt_Inicio_Suspensao() As Date
            Get
                Return _Dt_Inicio_Suspensao
            End Get
            Set(ByVal value As Date)
                _Dt_Inicio_Suspensao = value
            End Set
        End Property

        Public Property Dt_Fim_Suspensao() As Date
            Get
                Return _Dt_Fim_Suspensao
            End Get
            Set(ByVal value As Date)
                _Dt_Fim_Suspensao = value
            End Set
        End Property

        Public Property Dt_Exec_Desfazer_Historico_Salarial() As Date
            Get
                Return _Dt_Exec_Desfazer_Historico_Salarial
            End Get
            Set(ByVal value As Date)
                _Dt_Exec_Desfazer_Historico_Salarial = value
            End Set
        End Property

        Public Property Dt_Exec_Suspensao_Benef_Tempo_Servico() As Date
            Get
                Return _Dt_Exec_Suspensao_Benef_Tempo_Servico
            End Get
            Set(ByVal value As Date)
                _Dt_Exec_Suspensao_Benef_Tempo_Servico = value
            End Set
        End Property

        Public Property Suspender_Progressao_Salarial() As Integer
            Get
                Return _Suspender_Progressao_Salarial
            End Get
            Set(ByVal value As Integer)
                _Suspender_Progressao_Salarial = value
            End Set
        End Property

        ''' <summary>
        ''' Clips the given period to the window and counts the days inclusively. With a window of
        ''' Jan 10–20 and a period of Jan 15–25, the start is Jan 15 and the end Jan 20, so the
        ''' result is 5+1=6. A period of Feb 1–5 gives (Jan 20−Feb 1).Days+1 = −11. Days ignores
        ''' time-of-day remainders.
        ''' </summary>
        Public Function DiasAExcluir(ByVal inicio As Date, ByVal termino As Date) As Long
            Dim periodoInicio As Date = If(inicio > Dt_Inicio_Suspensao, inicio, Dt_Inicio_Suspensao)
            Return (If(termino > Dt_Fim_Suspensao, Dt_Fim_Suspensao, termino) - periodoInicio).Days + 1
        End Function

        ''' <summary>
        ''' Overlap test. The periods overlap when each one starts on or before the other's end, so
        ''' sharing a single boundary day counts.
        ''' </summary>
        Public Function CoincideComPeriodoDaLei(ByVal inicio As Date, ByVal termino As Date) As Boolean
            Return inicio <= Dt_Fim_Suspensao AndAlso Not (Dt_Inicio_Suspensao > termino)
        End Function

        ''' <summary>
        ''' True only when the date falls on or between the window's start and end.
        ''' </summary>
        Public Function DataDentroDaVigenciaDaLei(ByVal data As Date) As Boolean
            Return data >= Dt_Inicio_Suspensao AndAlso Not (data > Dt_Fim_Suspensao)
        End Function

        ''' <summary>
        ''' CDate parses using the current culture and throws InvalidCastException for text it
        ''' cannot convert.
        ''' </summary>
        Public Function DataDentroDaVigenciaDaLei(ByVal data As String) As Boolean
            Return DataDentroDaVigenciaDaLei(CDate(data))
        End Function

        ''' <summary>
        ''' True only when the whole period lies inside the window. It does not check that inicio
        ''' comes on or before termino.
        ''' </summary>
        Public Function PeriodoDentroDaVigenciaDaLei(ByVal inicio As Date, ByVal termino As Date) As Boolean
            Return inicio >= Dt_Inicio_Suspensao AndAlso Not (termino > Dt_Fim_Suspensao)
        End Function
    End Class
End Namespace
