''' <summary>
''' Data row of SELLEBEX_ARQUIVOSSEQ; an Id of 0 marks a record not yet stored.
''' </summary>
Public Class ArquivoSeq

	Public Property Id As Integer

	Public Property SeqNumero As Integer

	Public Property DataImportacao As Date

End Class
