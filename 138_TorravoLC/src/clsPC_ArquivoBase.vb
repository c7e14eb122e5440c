' Abstract base whose public callback hands clsPC_CriticaBase items to whatever handler was
' assigned.
Option Strict On
Option Explicit On

Public MustInherit Class clsPC_ArquivoBase

    Public AdicionaCritica As Action(Of clsPC_CriticaBase)

End Class

Public Class clsPC_ListaArquivoBase
    Inherits List(Of clsPC_ArquivoBase)
End Class
