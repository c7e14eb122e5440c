' Loads the complementary-information common elements linked to a TCE current account code,
' reading PPACC_TCE_Elementos joined with PPAElementoComum in the PPA database. The query is built
' as a string and pinned to January 1 of the system exercise year. Depending on a system
' parameter, it may also drop the department element.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class ContaCorrenteDAO : Implements IContaCorrenteDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    'DM18288-FASE2 - Ajuste para trazer Elementos conforme o Define PPA_USA_DEPARTAMENTO
    'DM18288 - Ajuste para considerar o Departamento dos Elementos de ContaCorrente
    Public Function ObterElementosComum(parCdContaCorrente As Integer,
                                        parDatabasePPA As VBLibrary.DAODatabase) As List(Of Dominio.ElementoComum) _
        Implements IContaCorrenteDAO.ObterElementosComum
        ' Only link rows dated January 1 of ParametrosSistema.Exercicio match, so for exercise
        ' year Y a row with dtAlteracao other than Y-01-01 is ignored.
        Dim strDataInicio As New Date(ParametrosSistema.Exercicio, 1, 1)
        Dim strSQL As String = "SELECT TCE.idElementoComum, Elemento.dsElementoComum, Elemento.dsCampoElementoComum, "
        strSQL &= "          Elemento.dsFinalidade, Elemento.nrTamanhoCampo, Elemento.idTipo, Elemento.idTipoCampo "
        strSQL &= "     FROM PPACC_TCE_Elementos TCE, PPAElementoComum Elemento"
        strSQL &= "    WHERE TCE.idElementoComum = Elemento.idElementoComum"
        strSQL &= "      AND Elemento.idTipo = " & TipoElementoComum.Informacoes_Complementares
        strSQL &= "      AND TCE.dtAlteracao = " & FormatacaoStrings.fugAjustaConsultaSQLComData(strDataInicio)
        strSQL &= "      AND TCE.cdContaCorrenteTCE = " & parCdContaCorrente

        ' When the system does not use departments, the element whose id equals
        ' TipoElementoComumUtilizado.Departamento is filtered out; otherwise it is returned with
        ' the others.
        If ParametrosSistema.UsaDepartamento = False Then
            strSQL &= "  AND TCE.idElementoComum <> " & TipoElementoComumUtilizado.Departamento
        End If

        Return supEnumeraSQL(Of Dominio.ElementoComum)(strSQL, Aplicacao.tpOrigemArquitetura.PPA, parDatabasePPA).ToList
    End Function
End Class
