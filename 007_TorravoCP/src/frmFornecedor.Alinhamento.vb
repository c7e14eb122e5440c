Partial Public Class frmFornecedor

    ' Alignments the printed list of suppliers passes to supMontaLinha ("E" left, "D" right).
    Private Const Esquerda As String = AL_ESQUERDA
    Private Const Direita As String = "D"

End Class
