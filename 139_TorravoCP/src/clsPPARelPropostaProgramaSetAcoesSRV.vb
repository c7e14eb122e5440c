' Service for the proposal report of programs and their action sets. The constructor forwards
' fifteen filters to a new clsPPARelPropostaProgramaSetAcoesDAO, and each obter method and
' getAnoPPA return that DAO's results unchanged. ajustaQuebraOrgaoUnidade works on a container
' supplied by the caller, adding header and total flags plus running totals per macro objective,
' program and organ-unit group.
Option Explicit On
Option Strict On

Imports SULibrary
Imports GARMETIX.Financeira.Dominio


Public Class clsPPARelPropostaProgramaSetAcoesSRV
#Region " Atributos "
    Private glfPPARelPropostaProgramaSetAcoesDAO As clsPPARelPropostaProgramaSetAcoesDAO
#End Region

#Region " Métodos de Implementação IPPARelPropostaProgramaSetAcoesSRV "

    Public Sub New(ByVal parConsolidado As Boolean, ByVal parUnidadeGestora As String, ByVal parPosicaoDados As enuPosicaoDados, ByVal parChave As Integer,
                   ByVal parOrgao As String, ByVal parUnidade As String, ByVal parDepartamento As String,
                   ByVal parExercicio As Short, ByVal parTipoRegistro As Short, ByVal parPrograma As String,
                   ByVal parModuloPPA As Boolean, ByVal parPortaria42 As Short, ByVal parOrdenacao As Short,
                   ByVal parNmView As String, ByVal parListarSintetico As String)
        ' Arguments go to the DAO in the same order as this constructor's parameter list.
        glfPPARelPropostaProgramaSetAcoesDAO = New clsPPARelPropostaProgramaSetAcoesDAO(parConsolidado, parUnidadeGestora, parPosicaoDados, parChave,
                                                                                        parOrgao, parUnidade, parDepartamento,
                                                                                        parExercicio, parTipoRegistro, parPrograma,
                                                                                        parModuloPPA, parPortaria42, parOrdenacao,
                                                                                        parNmView, parListarSintetico)
    End Sub

    Public Function obterContainer() As clsContainer
        Return glfPPARelPropostaProgramaSetAcoesDAO.obterContainer()
    End Function

    Public Function obterContainerAno() As clsContainer
        Return glfPPARelPropostaProgramaSetAcoesDAO.obterContainerAno()
    End Function

    Public Function obterContainerAnoMetaFisica() As clsContainer
        Return glfPPARelPropostaProgramaSetAcoesDAO.obterContainerAnoMetaFisica()
    End Function

    Public Function obterContainerAnoMetaFisicaEstagios() As clsContainer
        Return glfPPARelPropostaProgramaSetAcoesDAO.obterContainerAnoMetaFisicaEstagios()
    End Function

    Public Function obterContainerIndicadores() As clsContainer
        Return glfPPARelPropostaProgramaSetAcoesDAO.obterContainerIndicadores()
    End Function

    Public Function obterContainerODS() As clsContainer
        Return glfPPARelPropostaProgramaSetAcoesDAO.obterContainerODS()
    End Function

    Public Function obterContainerLocalizadorGasto() As clsContainer
        Return glfPPARelPropostaProgramaSetAcoesDAO.obterContainerLocalizadorGasto()
    End Function

    Public Function obterContainerLocalizadorGastoBairro() As clsContainer
        Return glfPPARelPropostaProgramaSetAcoesDAO.obterContainerLocalizadorGastoBairro()
    End Function

    Function getAnoPPA(pos As Integer) As String
        Return glfPPARelPropostaProgramaSetAcoesDAO.getAnoPPA(pos)
    End Function
#End Region

    ''' <summary>
    ''' Groups rows by daMacroObjetivo, dsPrograma and dsOrgaoUnidade concatenated, comparing each
    ''' row only with the one before it, so the input must be sorted by those fields. The container
    ''' is updated in place and returned; with no rows it only gains the three new columns.
    ''' </summary>
    Public Function ajustaQuebraOrgaoUnidade(ByVal parDadosRelatorio As clsContainer) As clsContainer
        parDadosRelatorio.AddField("OrgaoUnidadeImprimeCabecalho", CType(4, enuContainerDataType))
        parDadosRelatorio.AddField("OrgaoUnidadeImprimeTotal", CType(4, enuContainerDataType))
        parDadosRelatorio.AddField("OrgaoUnidadeValor", CType(2, enuContainerDataType))

        Dim mcurTotalOrgaoUnidade As Decimal
        Dim mstrOrgaoUnidadeAnterior As String

        If parDadosRelatorio.Count > 0 Then
            parDadosRelatorio.MoveFirst()

            While Not parDadosRelatorio.EOF
                If mstrOrgaoUnidadeAnterior <> (CStr(parDadosRelatorio.FieldByName("daMacroObjetivo").AsString) & CStr(parDadosRelatorio.FieldByName("dsPrograma").AsString) & CStr(parDadosRelatorio.FieldByName("dsOrgaoUnidade").AsString)) Then

                    ' On a key change the cursor moves back one row, flags it as the end of its
                    ' group, then moves forward again; Index above 1 guards the first row.
                    If parDadosRelatorio.Index > 1 Then
                        parDadosRelatorio.MovePrevious()
                        parDadosRelatorio.FieldByName("OrgaoUnidadeImprimeTotal").AsInteger = 1
                        parDadosRelatorio.MoveNext()
                    End If

                    ' The first row of a group is flagged for a header and starts the running
                    ' total at its own Valor.
                    parDadosRelatorio.FieldByName("OrgaoUnidadeImprimeCabecalho").AsInteger = 1
                    parDadosRelatorio.FieldByName("OrgaoUnidadeValor").AsCurrency = parDadosRelatorio.FieldByName("Valor").AsCurrency
                    mcurTotalOrgaoUnidade = CDec(parDadosRelatorio.FieldByName("Valor").AsCurrency)
                Else
                    ' Later rows accumulate: for Valor 10, 20 and 5 in one group the running total
                    ' is 10, 30 and 35, each added to that row's OrgaoUnidadeValor.
                    mcurTotalOrgaoUnidade += parDadosRelatorio.FieldByName("Valor").AsCurrency
                    parDadosRelatorio.FieldByName("OrgaoUnidadeValor").AsCurrency += mcurTotalOrgaoUnidade
                End If

                ' Updated after the comparison so the next row is compared with this one.
                mstrOrgaoUnidadeAnterior = CStr(parDadosRelatorio.FieldByName("daMacroObjetivo").AsString) & CStr(parDadosRelatorio.FieldByName("dsPrograma").AsString) & CStr(parDadosRelatorio.FieldByName("dsOrgaoUnidade").AsString)
                parDadosRelatorio.MoveNext()
            End While
        End If

        Return parDadosRelatorio
    End Function
End Class
