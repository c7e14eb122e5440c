' Holds settings for one organograma, keyed by cdOrganograma: a branch level, a mask, flags for
' updating, linking all locals and accounting use, and a principal start date.
Namespace GP.Dominio
Public Class OrganogramaModel
    <PrimaryKey()>
    Public Property cdOrganograma As Integer
    Public Property inAtualiza As Boolean
    Public Property nrNivelFilial As Integer
    Public Property dsOrganograma As String
    Public Property inVincularTodosLocais As Boolean
    Public Property dsMascara As String
    Public Property inOrganogramaContabil As Boolean
    Public Property cdIndicadorFuncional As Integer
    Public Property DT_INICIO_PRINCIPAL As Date
End Class
End Namespace
