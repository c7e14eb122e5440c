' Holds one row of a CSV import of lotações to close, giving the person (company, registration,
' contract), the dates involved, and the cargo, function and unit codes.
Imports System.Web
Imports SU

Namespace GP.Dominio
Public Class TceSpImportacaoCsvLotacaoEncerrar

        <PrimaryKey()>
        <Identity()>
        Public Property Id As Integer

        ''' <summary>
        ''' Six properties carry UniqueKey: closing competence, company, registration, contract,
        ''' lotação date and exercise date.
        ''' </summary>
        <UniqueKey()>
        Public Property CompetenciaEncerramento As Date
        <UniqueKey()>
        Public Property Empresa As Integer
        <UniqueKey()>
        Public Property Matricula As Integer
        <UniqueKey()>
        Public Property Contrato As Integer
        <UniqueKey()>
        Public Property DataLotacao As Date
        <UniqueKey()>
        Public Property DataExercicio As Date

        Public Property ExercicioAtividade As Integer
        Public Property CodigoMunicipioCargo As Integer
        Public Property CodigoEntidadeCargo As Integer
        ''' <summary>
        ''' Cargo, function and unit codes are strings here, while municipality and entity codes are
        ''' integers.
        ''' </summary>
        Public Property CodigoCargo As String
        Public Property CodigoFuncao As String
        Public Property UnidadeLotacao As String
        Public Property FuncaoGoverno As Integer
        Public Property FormaProvimento As Integer
        ''' <summary>
        ''' XMLGerado reads False until it is set.
        ''' </summary>
        Public Property XMLGerado As Boolean

    End Class

End Namespace
