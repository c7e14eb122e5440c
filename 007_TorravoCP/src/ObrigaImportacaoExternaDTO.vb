' Carries one OBRIGA_IMPORTACAO_EXTERNA row between the DAO and the service. The DataMember names
' match the table's column names.
Imports System.Runtime.Serialization

Public Class ObrigaImportacaoExternaDTO

    <DataMember(Name:="FUNCIONALIDADE")>
    Public Property idFuncionalidade As String

    <DataMember(Name:="EXERCICIO")>
    Public Property dtAnoExercicio As Int32

    <DataMember(Name:="OBRIGA_IMPORTACAO")>
    Public Property indObrigaImportacao As Boolean

    <DataMember(Name:="DATA_ALTERACAO")>
    Public Property dtAlteracao As Date

    Public Sub New()
    End Sub

    Public Sub New(parIdFuncionalidade As String, dtAnoExercicio As Int32, parIndObrigaImportacao As Boolean, parDtAlteracao As Date)
        idFuncionalidade = parIdFuncionalidade
        ' Me is needed because the parameter dtAnoExercicio has the same name as the property.
        Me.dtAnoExercicio = dtAnoExercicio
        indObrigaImportacao = parIndObrigaImportacao
        dtAlteracao = parDtAlteracao
    End Sub

End Class
