' Maintains the mapping from each workplace to a budget unit, and the list of budget units offered
' for that mapping. ObterLocalTrabalho reads workplaces with their current mapping, and the list
' overload of InserirDeparaLocalTrabalho writes them back. It inserts every mapping when the
' mapping table is empty and updates them otherwise. InserirCodigoOrgao replaces the whole
' budget-unit list, and BuscarCodigoUnidadeOrcamentaria reads it back in code order. All writes
' build SQL text directly, doubling single quotes in text values.
Imports VBLibrary
Imports SULibrary

Public Class LocalTrabalhoxUnidadeOrcamentariaDAO


    ''' <summary>
    ''' The left joins keep workplaces that have no mapping, leaving their unit code and description
    ''' null. The subquery counts only employees with no termination date. GROUP BY collapses
    ''' repeated rows that the company and organogram joins can produce, and only workplaces with
    ''' cdlocal above 0 are listed.
    ''' </summary>
    Public Function ObterLocalTrabalho() As IEnumerable(Of LocalTrabalho)
        Try


            Return supEnumeraSQL(Of LocalTrabalho)("	SELECT LOT.cdlocal CdLocalTrabalho, " &
                                   "	                               ORG.dsMascara,     " &
                                   "                                   LOT.cdlotacao," &
                                   "	                               LOT.nmlotacao," &
                                   "                                   dlt.CD_UNIDADE_ORCAMENTARIA    AS CodigoUnidadeOrcamentaria, " &
                                   "                                   UC.ds_UNIDADE_ORCAMENTARIA  AS DescricaoUnidadeOrcamentaria," &
                                   "                                   (SELECT COUNT(cdMatricula) FROM FUNCIONARIO X" &
                                   "	                            WHERE X.cdLocal = LOT.cdLocal" &
                                   "	                              and X.dtRescisao is null) as qtdFuncionarios" &
                                   "                            FROM   lotacao LOT " &
                                   "                                   JOIN empresa EMP " &
                                   "                                     ON emp.cdorganograma = LOT.cdorganograma" &
                                   "	                               JOIN ORGANOGRAMA ORG" &
                                   "	                                 ON ORG.cdOrganograma = emp.CdOrganograma                                   " &
                                   "                                   LEFT JOIN DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA dlt " &
                                   "                                          ON dlt.cd_local_trabalho = LOT.cdlocal" &
                                   "                                   LEFT JOIN DORVOLIX_UNIDADE_ORCAMENTARIA UC " &
                                   "                                          ON UC.CD_UNIDADE_ORCAMENTARIA = dlt.CD_UNIDADE_ORCAMENTARIA" &
                                   "                            where LOT.cdlocal > 0" &
                                   "                            GROUP  BY LOT.cdlocal, " &
                                   "                                      LOT.cdlotacao, " &
                                   "                                      LOT.nmlotacao, " &
                                   "                                      dlt.CD_UNIDADE_ORCAMENTARIA, " &
                                   "                                      UC.DS_UNIDADE_ORCAMENTARIA," &
                                   "	                              ORG.dsMascara" &
                                   "                            ORDER  BY LOT.cdlotacao ", 0, glbDatabaseEmpresaODBC)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The insert-or-update choice is made once for the whole list, by checking whether the mapping
    ''' table holds any row at all. It is not decided per workplace, so on an empty table every item
    ''' is inserted, and otherwise every item goes through the UPDATE keyed on its workplace code.
    ''' </summary>
    Public Sub InserirDeparaLocalTrabalho(LocaisTrabalho As IEnumerable(Of LocalTrabalho))
        Dim dadosExistentes = ExistemDadosSalvos()
        For Each localTrabalho In LocaisTrabalho
            If Not dadosExistentes Then
                InserirDeparaLocalTrabalho(localTrabalho)
            Else
                AlterarDeparaLocalTrabalho(localTrabalho)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reading one row is enough to tell whether the table is empty: EOF on the snapshot means no
    ''' rows. The query is placed in the shared glbSQL, overwriting whatever it held.
    ''' </summary>
    Public Function ExistemDadosSalvos() As Boolean
        Dim snpWork As DAORecordset
        glbSQL = "select top 1 ID_DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA from DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA"
        Dim ret = supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.trsSnapShot, glbPlataforma, snpWork)
        Return Not snpWork.EOF
    End Function


    Public Sub InserirCodigoOrgao( lstCodigosOrgao As IEnumerable(Of UnidadeOrcamentaria),arquivoSalvo As Boolean)



        ' Nothing changes unless the caller reports that the source file was saved.
        If Not arquivoSalvo Then exit sub

        ' The list is fully replaced, so every existing unit is deleted before the new ones are
        ' inserted.
        ExcluirComboUnidadeOrcamentaria()

        For Each uo As UnidadeOrcamentaria in lstCodigosOrgao
            Dim ret = supCreateRecordset("INSERT INTO DORVOLIX_UNIDADE_ORCAMENTARIA (CD_UNIDADE_ORCAMENTARIA, DS_UNIDADE_ORCAMENTARIA)" &
                                       " VALUES (" & "'" & Replace(uo.Codigo, "'", "''") & "'," &
                                       "'" & Replace(uo.Descricao, "'", "''") & "'" & " ) ",
                                         0, glbDataBaseEmpresa,
                                         glbDatabaseEmpresaODBC,
                                         TipoRecordset.trsContainerDeInsert, glbPlataforma, modComum.snpWork)
        Next

    End Sub
    Public Function BuscarCodigoUnidadeOrcamentaria As IEnumerable(Of UnidadeOrcamentaria)
        ' The column aliases codigo and descricao let the rows fill the Codigo and Descricao
        ' properties of UnidadeOrcamentaria.
        Return supEnumeraSQL(Of UnidadeOrcamentaria)(" select CD_UNIDADE_ORCAMENTARIA codigo ,DS_UNIDADE_ORCAMENTARIA descricao from DORVOLIX_UNIDADE_ORCAMENTARIA order by CD_UNIDADE_ORCAMENTARIA ", 0, glbDatabaseEmpresaODBC)
    end Function
    ''' <summary>
    ''' Only the first 5 characters of the unit code are stored, so a code "123456" is saved as
    ''' "12345".
    ''' </summary>
    Public Sub InserirDeparaLocalTrabalho(localTrabalho As LocalTrabalho)
            Dim ret = supCreateRecordset("INSERT INTO DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA (CD_LOCAL_TRABALHO, CD_UNIDADE_ORCAMENTARIA)" &
                                       " VALUES (" & localTrabalho.CdLocalTrabalho & "," &
                                       "'" & Replace(Mid(localTrabalho.CodigoUnidadeOrcamentaria, 1, 5), "'", "''") & "'" & " ) ",
                                         0, glbDataBaseEmpresa,
                                         glbDatabaseEmpresaODBC,
                                         TipoRecordset.trsContainerDeInsert, glbPlataforma, modComum.snpWork)
    End Sub

    ''' <summary>
    ''' Clears every budget unit while leaving the workplace mappings in place.
    ''' </summary>
    Public Sub ExcluirComboUnidadeOrcamentaria
        Dim ret = supCreateRecordset("delete from DORVOLIX_UNIDADE_ORCAMENTARIA", 0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.trsContainerDeInsert, glbPlataforma, modComum.snpWork)
    End Sub

    ''' <summary>
    ''' Empties the mapping table, after which the next list save inserts every workplace instead of
    ''' updating.
    ''' </summary>
    Public Sub ExcluirDePara
        Dim ret = supCreateRecordset("delete from DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA", 0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.trsContainerDeInsert, glbPlataforma, modComum.snpWork)
    End Sub

    ''' <summary>
    ''' Applies the same 5-character cut as the insert and matches the row by workplace code.
    ''' </summary>
    Public Sub AlterarDeparaLocalTrabalho(localTrabalho As LocalTrabalho)
            Dim ret = supCreateRecordset(" UPDATE DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA " &
                                         " SET CD_UNIDADE_ORCAMENTARIA =  '" & Replace(Mid(localTrabalho.CodigoUnidadeOrcamentaria, 1, 5), "'", "''") & "'" &
                                         " where CD_LOCAL_TRABALHO = " & localTrabalho.CdLocalTrabalho,
                                         0, glbDataBaseEmpresa,
                                         glbDatabaseEmpresaODBC,
                                         TipoRecordset.trsContainerDeInsert, glbPlataforma, modComum.snpWork)
    End Sub

End Class
