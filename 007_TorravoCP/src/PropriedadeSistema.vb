' Supplies the fixed project name "CPRel" through a read-only property.
Option Explicit On
Public Class PropriedadeSistema
    Public ReadOnly Property ObterNomeProjetoSistemaRelatorio As String
        Get
            Return "CPRel"
        End Get
    End Property
End Class
