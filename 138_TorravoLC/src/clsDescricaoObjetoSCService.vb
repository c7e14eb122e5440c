' Makes the object description mandatory for every process type. After the base validation, it
' rejects a description that is null, empty, or shorter than three characters once trimmed, so "
' ab  " fails.
Imports [AS].Comum

Public Class clsDescricaoObjetoSCService
    Inherits clsDescricaoObjetoBaseService

    Protected Overrides Function CampoObrigatorio(tipoProcesso As modEnuProcessoLC.enuTipoProcesso) As Boolean
        Return True
    End Function

    Protected Overrides Sub Valida(descricaoObjeto As String)
        MyBase.Valida(descricaoObjeto)
        If String.IsNullOrEmpty(descricaoObjeto) OrElse
           descricaoObjeto.Trim.Length < 3 Then
            LancaMsgValidacao(My.Resources.MsgValidacaoDescricaoObjetoFENRETEC)
        End If
    End Sub
End Class
