''' <summary>
''' Budget sphere: fiscal 1, social security 2, or investment 3.
''' </summary>
Public Enum enumEsfera
    Fiscal = 1
    Seguridade = 2
    Investimento = 3
End Enum
