' Partial controller derived from SULibrary.SUControlador that holds text fields for table names,
' SQL, log and verba lists, a Seleciona instance and three WithEvents controls, and whose
' constructor hands the form to the base class.
Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

    Private dadosSelecaoFuncionario As New Seleciona

    Private locNomeTabela As String = ""
    Private LocNomeTabela2 As String = ""
    Private locNomePessoa As String = ""
    Private LocMascara As New VBLibrary.VB6FixedString(50)
    Private locDescricaoLog As String = ""
    Private locSqlLeitura As String = ""
    Private locSQL As String = ""
    Private locMsgDemitido As String = ""

    Private locVerbasExcluidas As String = ""
    Private locVerbasIncluidas As String = ""
    Private locVerbasAnterior As String = ""
    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these controls' events whenever a
    ''' control object is assigned to the field.
    ''' </summary>
    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents cmdOK As SUControls.ISUCommandButton
    Public WithEvents LabelMatricula_000 As SUControls.ISULabel

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Groups the three key values of one item into a value type, so each copy is independent.
    ''' </summary>
    Friend Structure typListaItem
        Public cdMatricula As Integer
        Public sqContrato As Short
        Public cdVerba As Short
    End Structure
End Class
