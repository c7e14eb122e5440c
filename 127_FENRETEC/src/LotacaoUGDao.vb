' Reads the lotações that have a row in the UG parametrization table and whose organogram has a
' principal start date, and for each one gathers the cdLocal codes of itself and of the lotações
' whose code begins with its code. LotacaoUG is the row shape; LotacaoUGDao.Open fills a list of
' them with one outer query plus one inner query per outer row, both through the base class's Find
' on the GP connection.
Imports Torravo.AdmDados.Common.DAO
Public Class LotacaoUG
    Public Property ID As Integer
    Public Property cdLocalContabil As Integer
    Public Property cdOrganograma As Integer
    Public Property dtInicioOrganogramaPrincipal As Date
    Public Property cdLotacao As String
    Public Property nmLotacao As String
    Public Property sgLotacao As String
    Public Property NrNivel As Integer
    Public Property cdLocal As Integer
    Public Property cdFonteRecurso As Integer
    Public Property cdAplicacao As Integer
    Public Property cdDespesa As Integer
    Public Property cdUnidadeGestora As Integer
    Public Property dsLotacao As String
    Public Property sqIndicadorFuncional As Integer
    Public Property UG As String
    ''' <summary>
    ''' Each instance starts with its own empty list, filled by LotacaoUGDao with the positive
    ''' cdLocal values found under this lotação.
    ''' </summary>
    Public Property Locais As New List(Of Int32)
End Class
Public Class LotacaoUGDao
    Inherits AbstractDAO(Of LotacaoUG)
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The parameters argument is ignored; every call rereads the database.
    ''' </summary>
    Public Overrides Function Open(Optional parameters As Object = Nothing) As System.Collections.Generic.List(Of LotacaoUG)
        Return ObterLotacoes()
    End Function
    Private Function ObterLotacoes() As List(Of LotacaoUG)

        ' The inner joins drop lotações with no parametrization row for the same lotação and
        ' organogram; a lotação parametrized more than once appears once per parametrization row.
        Dim SQL As String =
            $"Select LOT.*, PUG.CD_UNIDADE_GESTORA, ORG.DT_INICIO_PRINCIPAL
                    FROM LOTACAO LOT
                       INNER Join DORVOLIX_PARAMETRIZACAO_UG PUG On PUG.CD_LOTACAO = LOT.cdLotacao And PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
                       INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = LOT.cdOrganograma
                    WHERE NOT ORG.DT_INICIO_PRINCIPAL IS NULL"

        Dim dr As SqlClient.SqlDataReader = Find(SQL.ToString, "GP")
        Dim lista As New List(Of LotacaoUG)
        While dr.Read()
            Dim lotacao As New LotacaoUG

            With lotacao
                .ID = dr.GetValue(Of Int32)("ID")
                .cdLocalContabil = dr.GetValue(Of Int32)("cdLocalContabil")
                .cdOrganograma = dr.GetValue(Of Int32)("cdOrganograma")
                .dtInicioOrganogramaPrincipal = dr.GetValue(Of Date)("DT_INICIO_PRINCIPAL")
                .cdLotacao = dr.GetValue(Of String)("cdLotacao")
                .nmLotacao = dr.GetValue(Of String)("nmLotacao")
                .sgLotacao = dr.GetValue(Of String)("sgLotacao")
                .NrNivel = dr.GetValue(Of Int32)("NrNivel")
                .cdLocal = dr.GetValue(Of Int32)("cdLocal")
                .cdFonteRecurso = dr.GetValue(Of Int32)("cdFonteRecurso")
                .cdAplicacao = dr.GetValue(Of Int32)("cdAplicacao")
                .cdDespesa = dr.GetValue(Of Int32)("cdDespesa")
                .cdUnidadeGestora = dr.GetValue(Of Int32)("cdUnidadeGestora")
                .dsLotacao = dr.GetValue(Of String)("dsLotacao")
                .sqIndicadorFuncional = dr.GetValue(Of Int32)("sqIndicadorFuncional")
                ' cdUnidadeGestora is read from the lotação's own column, while UG holds the
                ' parametrization table's CD_UNIDADE_GESTORA as text.
                .UG = dr.GetValue(Of String)("CD_UNIDADE_GESTORA")
                'Obter os Locais onde estão os funcionarios na área de SICO
                SQL =
                    $"Select cdLocal from Lotacao
                        where cdOrganograma = {dr.GetValue(Of Int32)("cdOrganograma")}
                          And substring(cdLotacao, 1, 50) like '{dr.GetValue(Of String)("cdLotacao")?.Replace("'", "''")}%'
                          and cdLocal > 0"
                ' The LIKE prefix match within the same organogram collects locals of this lotação
                ' and of every lotação whose code extends it: for cdLotacao 01.02, codes 01.02 and
                ' 01.02.05 match but 01.03 does not. Quotes are doubled to stay inside the
                ' literal, and a Nothing code yields the pattern % that matches every lotação of
                ' the organogram.
                Dim drdiv As SqlClient.SqlDataReader = Find(SQL.ToString, "GP")
                While drdiv.Read()
                    .Locais.Add(drdiv.GetValue(Of Int32)("cdLocal"))
                End While
            End With
            lista.Add(lotacao)
        End While

        Return lista

    End Function
End Class
