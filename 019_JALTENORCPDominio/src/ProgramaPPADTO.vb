''' <summary>
''' Describes one program of the multi-year plan: its code, description and objective, its overall
''' Decimal value, and the fiscal and social-security funding sources held as free text.
''' </summary>
Public Class ProgramaPPADTO

    Public Sub New()

    End Sub

    Public Sub New(ByVal codigoPrograma As Integer, _
                   ByVal dsPrograma As String, _
                   ByVal dsObjetivo As String, _
                   ByVal vlrGlobalPrograma As Decimal, _
                   ByVal dsFonteFinanciamentoFiscal As String, _
                   ByVal dsFonteFinanciamentoSeguridadeSocial As String)

        Me.CODIGO_PROGRAMA = codigoPrograma
        Me.DESCRICAO_PROGRAMA = dsPrograma
        Me.DESCRICAO_OBJETIVO = dsObjetivo
        Me.VALOR_GLOBAL_PROGRAMA = vlrGlobalPrograma
        ' The funding sources are stored as plain descriptions, so any amount written in them is
        ' not part of VALOR_GLOBAL_PROGRAMA.
        Me.FONTE_FINANCIMENTO_FISCAL = dsFonteFinanciamentoFiscal
        Me.FONTE_FINANCIMENTO_SEGURIDADE_SOCIAL = dsFonteFinanciamentoSeguridadeSocial
    End Sub

    Public Property CODIGO_PROGRAMA As Integer
    Public Property DESCRICAO_PROGRAMA As String
    Public Property DESCRICAO_OBJETIVO As String
    Public Property VALOR_GLOBAL_PROGRAMA As Decimal
    Public Property FONTE_FINANCIMENTO_FISCAL As String
    Public Property FONTE_FINANCIMENTO_SEGURIDADE_SOCIAL As String


End Class
