''' <summary>O formato numérico das células de valores do relatório do SIOPS (o valor de SULibrary).</summary>
Partial Public Class frmRelSIOPS

    Private Const FORMATO_NUMEROS As SULibrary.XL_FORMATO = SULibrary.XL_FORMATO.Numero

End Class
