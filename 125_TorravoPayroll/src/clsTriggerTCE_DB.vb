' Interface with one parameterless AtualizaVersao method that returns nothing.
Option Explicit On

<VBLibrary.VB6Annotation(UseClassSuffix:=True)>
Public Interface clsTriggerTCE_DB
    Sub AtualizaVersao()
End Interface
