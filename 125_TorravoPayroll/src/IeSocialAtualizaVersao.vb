''' <summary>
''' Contract with one method, AtualizaVersao, that takes a clsNotificador and returns a Boolean.
''' </summary>
<VBLibrary.VB6Annotation(UseClassSuffix:=True)>
Friend Interface IeSocialAtualizaVersao
    Function AtualizaVersao(ByVal parNotificador As clsNotificador) As Boolean
End Interface
