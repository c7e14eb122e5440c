' Service for the report of PPA programs with evaluated goals. The constructor forwards its
' seventeen filters, the start and end period included, to a new
' clsPPARelProgramaMetasAvaliadosDAO kept for the object's life. The obter methods return that
' DAO's containers unchanged; the two ObterValorRealizado methods also take per-call keys and a
' database. ajustaQuebraOrgaoUnidade is the one method with logic of its own: it adds group-break
' flags and running totals to a container the caller passes in.
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class clsPPARelProgramaMetasAvaliadosSRV
#Region " Atributos "
    Private glfPPARelProgramaMetasAvaliadosDAO As clsPPARelProgramaMetasAvaliadosDAO
#End Region

#Region " Métodos de Implementação IPPARelProgramaMetasAvaliadosSRV "

    Public Sub New(ByVal parConsolidado As Boolean, ByVal parUnidadeGestora As String, ByVal parPosicaoDados As enuPosicaoDados, ByVal parChave As Integer,
                   ByVal parOrgao As String, ByVal parUnidade As String, ByVal parDepartamento As String,
                   ByVal parExercicio As Short, ByVal parTipoRegistro As Short, ByVal parPrograma As String,
                   ByVal parModuloPPA As Boolean, ByVal parPortaria42 As Short, ByVal parOrdenacao As Short,
                   ByVal parNmView As String, ByVal parListarSintetico As String, ByVal parPeriodoInicial As String, ByVal parPeriodoFinal As String)

        ' Arguments go to the DAO in the same order as this constructor's parameter list.
        glfPPARelProgramaMetasAvaliadosDAO = New clsPPARelProgramaMetasAvaliadosDAO(parConsolidado, parUnidadeGestora, parPosicaoDados, parChave,
                                                                                    parOrgao, parUnidade, parDepartamento,
                                                                                    parExercicio, parTipoRegistro, parPrograma,
                                                                                    parModuloPPA, parPortaria42, parOrdenacao,
                                                                                    parNmView, parListarSintetico, parPeriodoInicial, parPeriodoFinal)
    End Sub

    Public Function obterContainer() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterContainer
    End Function

    Public Function obterContainerAno() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterContainerAno
    End Function

    Public Function obterContainerAnoMetaFisica() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterContainerAnoMetaFisica
    End Function

    Public Function obterContainerAnoMetaFisicaEstagios() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterContainerAnoMetaFisicaEstagios
    End Function

    Public Function obterContainerEvolucaoIndicadores() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterContainerEvolucaoIndicadores()
    End Function

    Public Function obterContainerIndicadores() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterContainerIndicadores()
    End Function

    Public Function obterContainerODS() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterContainerODS()
    End Function

    ''' <summary>
    ''' The PPA period is passed through as given.
    ''' </summary>
    Public Function obterValoresAcoresAnoPPA(ByVal parPeriodoPPA As Integer) As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterValoresAcoresAnoPPA(parPeriodoPPA)
    End Function

    Public Function obterJustificativasAcoes() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterJustificativasAcoes()
    End Function

    Public Function obterContainerDetalhamentoAvaliacoes() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterContainerDetalhamentoAvaliacoes()
    End Function

    ''' <summary>
    ''' Unlike the parameterless getters, this call supplies the program, action, organizational and
    ''' function keys, the periodicity type and the database each time, on top of the constructor's
    ''' filters.
    ''' </summary>
    Public Function ObterValorRealizadoMetaFisica(ByVal parCdPrograma As Integer, ByVal parCdDestino As Integer, ByVal parCdProjetoAtividade As Integer, ByVal parCdSubProjetoAtividade As Integer, ByVal parCdOrgao As Integer, ByVal parCdUnidade As Integer, ByVal parCdDepartamento As Integer, ByVal parCdFuncao As Integer, ByVal parCdSubFuncao As Integer, ByVal parTipoPeriocidade As Integer, ByVal parDatabasePPA As DAODatabase) As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.ObterValorRealizadoMetaFisica(parCdPrograma, parCdDestino, parCdProjetoAtividade, parCdSubProjetoAtividade, parCdOrgao, parCdUnidade, parCdDepartamento, parCdFuncao, parCdSubFuncao, parTipoPeriocidade, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Same shape as ObterValorRealizadoMetaFisica, with an exercise year as the first argument in
    ''' place of the periodicity type.
    ''' </summary>
    Public Function ObterValorRealizadoMarcoEstagio(ByVal pardtExercicio As Integer, ByVal parCdPrograma As Integer, ByVal parCdDestino As Integer, ByVal parCdProjetoAtividade As Integer, ByVal parCdSubProjetoAtividade As Integer, ByVal parCdOrgao As Integer, ByVal parCdUnidade As Integer, ByVal parCdDepartamento As Integer, ByVal parCdFuncao As Integer, ByVal parCdSubFuncao As Integer, ByVal parDatabasePPA As DAODatabase) As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.ObterValorRealizadoMarcoEstagio(pardtExercicio, parCdPrograma, parCdDestino, parCdProjetoAtividade, parCdSubProjetoAtividade, parCdOrgao, parCdUnidade, parCdDepartamento, parCdFuncao, parCdSubFuncao, parDatabasePPA)
    End Function

    Public Function obterContainerLocalizadorGasto() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterContainerLocalizadorGasto()
    End Function

    Public Function obterDetalhamentoValoresAcoesAnoPPA() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterDetalhamentoValoresAcoesAnoPPA()
    End Function

    Public Function obterContainerLocalizadorGastoBairro() As clsContainer
        Return glfPPARelProgramaMetasAvaliadosDAO.obterContainerLocalizadorGastoBairro()
    End Function

    ''' <summary>
    ''' The DAO alone turns the position into a PPA year string.
    ''' </summary>
    Function getAnoPPA(ByVal pos As Integer) As String
        Return glfPPARelProgramaMetasAvaliadosDAO.getAnoPPA(pos)
    End Function
#End Region

    ''' <summary>
    ''' Marks group breaks for printing, where a group key is daMacroObjetivo, dsPrograma and
    ''' dsOrgaoUnidade concatenated. Only adjacent rows are compared, so rows must already be sorted
    ''' by those three fields; a key that reappears later starts a new group. The container is
    ''' changed in place and also returned.
    ''' </summary>
    Public Function ajustaQuebraOrgaoUnidade(ByVal parDadosRelatorio As clsContainer) As clsContainer
        ' The three columns are added even when the container has no rows.
        parDadosRelatorio.AddField("OrgaoUnidadeImprimeCabecalho", CType(4, enuContainerDataType))
        parDadosRelatorio.AddField("OrgaoUnidadeImprimeTotal", CType(4, enuContainerDataType))
        parDadosRelatorio.AddField("OrgaoUnidadeValor", CType(2, enuContainerDataType))

        Dim mcurTotalOrgaoUnidade As Decimal
        Dim mstrOrgaoUnidadeAnterior As String

        If parDadosRelatorio.Count > 0 Then
            parDadosRelatorio.MoveFirst()

            While Not parDadosRelatorio.EOF
                If mstrOrgaoUnidadeAnterior <> (CStr(parDadosRelatorio.FieldByName("daMacroObjetivo").AsString) & CStr(parDadosRelatorio.FieldByName("dsPrograma").AsString) & CStr(parDadosRelatorio.FieldByName("dsOrgaoUnidade").AsString)) Then

                    ' A new group closes the previous one: the cursor steps back to flag that
                    ' row's OrgaoUnidadeImprimeTotal and then returns; an Index above 1 means a
                    ' previous row exists.
                    If parDadosRelatorio.Index > 1 Then
                        parDadosRelatorio.MovePrevious()
                        parDadosRelatorio.FieldByName("OrgaoUnidadeImprimeTotal").AsInteger = 1
                        parDadosRelatorio.MoveNext()
                    End If

                    ' A group's first row gets the header flag, and its own Valor seeds both
                    ' OrgaoUnidadeValor and the running total.
                    parDadosRelatorio.FieldByName("OrgaoUnidadeImprimeCabecalho").AsInteger = 1
                    parDadosRelatorio.FieldByName("OrgaoUnidadeValor").AsCurrency = parDadosRelatorio.FieldByName("Valor").AsCurrency
                    mcurTotalOrgaoUnidade = CDec(parDadosRelatorio.FieldByName("Valor").AsCurrency)
                Else
                    ' Each later row adds its Valor to the running total, then adds that total to
                    ' its own OrgaoUnidadeValor; with Valor 10, 20 and 5 the running total goes
                    ' 10, 30, 35.
                    mcurTotalOrgaoUnidade += parDadosRelatorio.FieldByName("Valor").AsCurrency
                    parDadosRelatorio.FieldByName("OrgaoUnidadeValor").AsCurrency += mcurTotalOrgaoUnidade
                End If

                mstrOrgaoUnidadeAnterior = CStr(parDadosRelatorio.FieldByName("daMacroObjetivo").AsString) & CStr(parDadosRelatorio.FieldByName("dsPrograma").AsString) & CStr(parDadosRelatorio.FieldByName("dsOrgaoUnidade").AsString)
                parDadosRelatorio.MoveNext()
            End While
        End If

        Return parDadosRelatorio
    End Function

End Class
