' Supplies realized physical-goal data for a FUNDAMENTO_LEGAL id and an exercise year, read from
' the database passed as parDataBasePA. ObterMetaFisicaRealizada loads the PPA linked to the id
' through the private ObterDadosPPAMetafisicaRealizada. From that PPA it derives the plan's start
' year and the year to report. ObterMetasFisicas separately sums realized quantities per action,
' and neither method keeps state between calls.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

Imports SULibrary
Imports JALTENOR.CP.Dominio

Imports VBLibrary.utl

Public Class MetafisicaRealizadaWebServiceDAO
    Implements IMetafisicaRealizadaWebServiceDAO

    Private Function ObterDadosPPAMetafisicaRealizada(id As Integer _
                                                    , exercicio As Integer _
                                                    , parDataBasePA As VBLibrary.DAODatabase) As PPAMetafisicaRealizadaDTO

        ' The PPA is found through its version's ID_FUNDAMENTO_LEGAL; when several versions match,
        ' FirstOrDefault keeps the first row returned.
        Dim sql As String = $"  SELECT PPA.cdChavePrimaria,dsPPA,dtInicioPPA,dtFinalPPA    
					 FROM PPA 
					 INNER JOIN PPAVERSAO PV on PV.cdChavePrimaria = PPA.cdChavePrimaria
					 WHERE ID_FUNDAMENTO_LEGAL = {id} "

        Dim retorno As PPAMetafisicaRealizadaDTO = supEnumeraSQL(Of PPAMetafisicaRealizadaDTO)(sql, 512, parDataBasePA).FirstOrDefault

        Return retorno
    End Function


    Public Function ObterMetaFisicaRealizada(id As Integer _
                                    , exercicio As Integer _
                                    , parDataBasePA As VBLibrary.DAODatabase) As MetafisicaRealizadaDTO Implements IMetafisicaRealizadaWebServiceDAO.ObterMetaFisicaRealizada
        Dim retornoPPA As PPAMetafisicaRealizadaDTO = ObterDadosPPAMetafisicaRealizada(id, exercicio, parDataBasePA)
        Dim retorno = New MetafisicaRealizadaDTO

        ' When no PPA is found, the DTO is still returned with its fields left at their defaults.
        If retornoPPA IsNot Nothing Then
            retorno.anoInicioPPA = retornoPPA.dtInicioPPA
            ' The exercise is reported only if it falls inside the PPA's span, otherwise the start
            ' year is used. For a PPA from 2022 to 2025, exercise 2024 gives 2024 and exercise
            ' 2027 gives 2022.
            retorno.anoRealizacao = If(retornoPPA.dtInicioPPA <= exercicio AndAlso exercicio <= retornoPPA.dtFinalPPA, exercicio, retornoPPA.dtInicioPPA)
        End If
        Return retorno
    End Function

    Public Function ObterMetasFisicas(id As Integer, exercicio As Integer, parDataBasePA As VBLibrary.DAODatabase) As List(Of MetaFisicaDTO) Implements IMetafisicaRealizadaWebServiceDAO.ObterMetasFisicas
        ' Sums QUANTIDADE_REALIZADA per program, destination, action and unit description,
        ' matching evaluations to action definitions on the exercise and every classification
        ' column. Rows with zero or negative quantity are excluded, as are definitions with other
        ' idTipoRegistro values.
        Dim sql As String = $" SELECT PROGRAMA as cdPrograma
						,DESTINO as tipoAcao
						,PROJETO_ATIVIDADE as codigoAcao
						,PPAUnidadesMedida.dsDescricao AS descricaoUnidadeMedida
						,SUM(AMF.QUANTIDADE_REALIZADA) AS quantidadeUnidadeMedida
					FROM PPAVERSAO PV 
					INNER JOIN FUNDAMENTO_LEGAL FL ON PV.ID_FUNDAMENTO_LEGAL = FL.ID 
					INNER JOIN PPADefinicaoProjAtividade DEFPROJ ON PV.cdChavePrimaria = DEFPROJ.cdChavePrimaria 
						AND PV.nrVersao = DEFPROJ.nrVersao 
					INNER JOIN PPAProdutos PP on PP.cdProduto = DEFPROJ.cdProduto    
					INNER JOIN AVALIACAO_META_FISICA AS AMF	ON AMF.EXERCICIO = DEFPROJ.dtExercicio 
						AND AMF.PROGRAMA = DEFPROJ.cdPrograma 
						AND AMF.DESTINO = DEFPROJ.cdDestino 
						AND AMF.PROJETO_ATIVIDADE = DEFPROJ.cdProjetoAtividade 
						AND AMF.SUBPROJETO_SUBATIVIDADE = DEFPROJ.cdSubProjetoSubAtividade 
						AND AMF.ORGAO = DEFPROJ.cdOrgao 
						AND AMF.UNIDADE = DEFPROJ.cdUnidade 
						AND AMF.DEPARTAMENTO = DEFPROJ.cdDepartamento 
						AND AMF.FUNCAO = DEFPROJ.cdFuncao 
					INNER JOIN PPAUnidadesMedida ON PPAUnidadesMedida.cdCodigo = PP.cdUnidade
					WHERE QUANTIDADE_REALIZADA > 0
						AND AMF.EXERCICIO = {exercicio}
						AND FL.ID = {id}
						AND DEFPROJ.idTipoRegistro = 5 
					GROUP BY PROGRAMA 
							,DESTINO 
							,PROJETO_ATIVIDADE 
							,PPAUnidadesMedida.dsDescricao"

        ' An id or exercise with no matching rows yields an empty list.
        Return supEnumeraSQL(Of MetaFisicaDTO)(sql, 512, parDataBasePA).ToList

    End Function

    ''' <summary>
    ''' Releases nothing; it only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        System.GC.SuppressFinalize(Me)
    End Sub
End Class
