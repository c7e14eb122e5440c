' Decides whether a managing unit counts as decentralized for a fiscal year: True only when CP
' integration applies and the unit's IdFormaContabilizacao equals 2, otherwise False without
' reading unit data. One overload asks funCPintegrado, the other uses the caller's flag.
Imports [AS].Comum

Public Class clsUnidadeGestoraCPService
    Public Shared Function UnidadeGestoraEhDescentralizada(codigoUnidadeGestora As Int16, anoExercicio As Int16) As Boolean
        If funCPintegrado(anoExercicio, True) Then
            Return clsRep_Unidade_Gestora_CP.RetornaDadosUnidadeGestora(codigoUnidadeGestora, anoExercicio).IdFormaContabilizacao = 2
        Else
            Return False
        End If
    End Function

    Public Shared Function UnidadeGestoraEhDescentralizada(integradoCP As Boolean, codigoUnidadeGestora As Int16, anoExercicio As Int16) As Boolean
        If integradoCP Then
            Return clsRep_Unidade_Gestora_CP.RetornaDadosUnidadeGestora(codigoUnidadeGestora, anoExercicio).IdFormaContabilizacao = 2
        Else
            Return False
        End If
    End Function

End Class
