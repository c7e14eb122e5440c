''' <summary>
''' Pairs an object-class ID with a TCE code that defaults to 0 and cannot change after
''' construction.
''' </summary>
Public Class clsClasseObjetoObra
    Public Property IdClasseObjeto As Short
    Public ReadOnly Property CodigoClasseObjetoTCE As Short

    Sub New(ByVal parIdClasseObjeto As Short, Optional ByVal parCodigoClasseObjetoTCE As Short = 0)
        IdClasseObjeto = parIdClasseObjeto
        _CodigoClasseObjetoTCE = parCodigoClasseObjetoTCE
    End Sub
End Class
