Partial Public Class frmDigitacaoItens

    ''' <summary>
    ''' The price reference sources' list index when no source is chosen.
    ''' </summary>
    Private Const PARAM_NENHUMA_FONTE_REFERENCIA_SELECIONADA As Integer = -1

End Class
