''' <summary>
''' Named string codes for the local accounting reference kind: two one-letter values plus Nenhum.
''' </summary>
Public Class TipoRefLocalContabil

	Public Const Nenhum As String = ""

	Public Const IndicadorFuncional As String = "I"

	Public Const VinculoEmpregaticio As String = "V"

End Class
