' Builds SQL Server views in the MVTO database that read tables from the PPA database, whose name
' is glbPrefixoPPA followed by "PPA", and limits them to the year in glbExercicio. Each function
' follows the same order: it checks that the source exists, drops the old view through
' supCreateRecordset without checking that result, and then runs CREATE VIEW. A failed CREATE VIEW
' is the function's failure. Both functions return False only when a CREATE VIEW fails, so a
' skipped build still reports True.
Imports System.Runtime.InteropServices.Marshal
Imports GARMETIX.Financeira.Dominio.Core

Imports Microsoft.VisualBasic.FileIO
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.SqlClient


Imports GARMETIX.Financeira.Aplicacao.PL
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.ValueObject
Imports GARMETIX.Financeira.Dominio.ValueObject.PL
Imports GARMETIX.Financeira.Dominio.ValueObject.REINF
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Dominio.ValueObject
Imports GARMETIX.Financeira.Utils
Imports SULibrary


Partial Public Module modQuery

#Region "Anexo 13 - Consulta Execução por Grupo de Fontes/ Aplicação/ Vinculação"
    ''' <summary>
    ''' Creates the RELGRUPODESTINACAO, RELGRUPODESTINACAO_FONTE and RELGRUPODESTINACAO_APLICACAO
    ''' views in MVTO, in that order. Each one is built only when MVTO lacks that name and PPA has
    ''' the matching table with the PPA prefix.
    ''' </summary>
    Private Function fun_CriaView_Anexo13() As Boolean

        '======================================================================
        'Se não existir a Tabela REL no MVTO e existir na PPA
        '======================================================================
        If Not fugExisteTabela("RELGRUPODESTINACAO", glbDatabaseMvtoODBC) And fugExisteTabela("PPARELGRUPODESTINACAO", glbDataBasePAODBC) Then
            ' Without ANO_VIGENCIA the year filter can't be written, so the function returns True
            ' at once and the FONTE and APLICACAO blocks are never reached.
            If Not fugExisteCampoTabela("ANO_VIGENCIA", "PPARELGRUPODESTINACAO", enuBancoFinanceira.cnPPA) Then
                Return True
            End If

            '== APAGANDO VIEW RELGRUPODESTINACAO
            Call supCreateRecordset("DROP VIEW " & "RELGRUPODESTINACAO", 128, glbDatabaseMvto, glbDatabaseMvtoODBC)

            ' The view copies every column of the PPA table but keeps only the current exercise's
            ' rows; for example, glbExercicio 2023 gives WHERE PPARELGRUPODESTINACAO.ANO_VIGENCIA
            ' = 2023.
            If Not supCreateRecordset("CREATE VIEW " & "RELGRUPODESTINACAO AS " & _
                                  " SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPARELGRUPODESTINACAO PPARELGRUPODESTINACAO" & _
                                  " WHERE PPARELGRUPODESTINACAO.ANO_VIGENCIA = " & glbExercicio, 0, glbDatabaseMvto, glbDatabaseMvtoODBC) Then
                ' Exit Function leaves the Boolean at its default False, and the later views are
                ' not attempted.
                Exit Function
            End If
        End If

        '======================================================================
        'Se não existir a Tabela REL no MVTO e existir na PPA
        '======================================================================
        If Not fugExisteTabela("RELGRUPODESTINACAO_FONTE", glbDatabaseMvtoODBC) And fugExisteTabela("PPARELGRUPODESTINACAO_FONTE", glbDataBasePAODBC) Then
            ' Same rule as the first block: a missing year column ends the function with True and
            ' skips the APLICACAO block.
            If Not fugExisteCampoTabela("ANO_VIGENCIA", "PPARELGRUPODESTINACAO_FONTE", enuBancoFinanceira.cnPPA) Then
                Return True
            End If

            '== APAGANDO VIEW RELGRUPODESTINACAO_FONTE
            Call supCreateRecordset("DROP VIEW " & "RELGRUPODESTINACAO_FONTE", 128, glbDatabaseMvto, glbDatabaseMvtoODBC)

            If Not supCreateRecordset("CREATE VIEW " & "RELGRUPODESTINACAO_FONTE AS " & _
                                  " SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPARELGRUPODESTINACAO_FONTE PPARELGRUPODESTINACAO_FONTE" & _
                                  " WHERE PPARELGRUPODESTINACAO_FONTE.ANO_VIGENCIA = " & glbExercicio, 0, glbDatabaseMvto, glbDatabaseMvtoODBC) Then
                Exit Function
            End If
        End If

        '======================================================================
        'Se não existir a Tabela REL no MVTO e existir na PPA
        '======================================================================
        If Not fugExisteTabela("RELGRUPODESTINACAO_APLICACAO", glbDatabaseMvtoODBC) And fugExisteTabela("PPARELGRUPODESTINACAO_APLICACAO", glbDataBasePAODBC) Then
            ' A missing year column here also returns True, with no view created for this table.
            If Not fugExisteCampoTabela("ANO_VIGENCIA", "PPARELGRUPODESTINACAO_APLICACAO", enuBancoFinanceira.cnPPA) Then
                Return True
            End If

            '== APAGANDO VIEW RELGRUPODESTINACAO_APLICACAO
            Call supCreateRecordset("DROP VIEW " & "RELGRUPODESTINACAO_APLICACAO", 128, glbDatabaseMvto, glbDatabaseMvtoODBC)

            If Not supCreateRecordset("CREATE VIEW " & "RELGRUPODESTINACAO_APLICACAO AS " & _
                                  " SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPARELGRUPODESTINACAO_APLICACAO PPARELGRUPODESTINACAO_APLICACAO" & _
                                  " WHERE PPARELGRUPODESTINACAO_APLICACAO.ANO_VIGENCIA = " & glbExercicio, 0, glbDatabaseMvto, glbDatabaseMvtoODBC) Then
                Exit Function
            End If
        End If

        ' Reached when each block was either skipped or had its view created.
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Cria a View DATAVIEW_CONTA_CORRENTE_TUDO no database MVTO a partir das tabelas de Conta Corrente da PPA
    ''' </summary>
    Private Function fun_DATAVIEW_CONTA_CORRENTE_COMPLETO() As Boolean
        Dim strSQL As String

        ' Set to False first so that the Exit Function below reports failure.
        fun_DATAVIEW_CONTA_CORRENTE_COMPLETO = False

        ' When PPAContaCorrente is absent from PPA, nothing is dropped or built and the function
        ' still returns True.
        If fugExisteView("PPAContaCorrente", glbDataBasePAODBC) Then
            '-- Tenta apagar a view
            strSQL = "DROP VIEW DATAVIEW_CONTA_CORRENTE_TUDO"
            ' The result of the drop is not checked, so a view that doesn't exist yet doesn't stop
            ' the rebuild.
            Call supCreateRecordset(strSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC)

            strSQL = "CREATE VIEW DATAVIEW_CONTA_CORRENTE_TUDO AS "
            strSQL &= " SELECT ContaCorrente.* , OCORRENCIA.idSituacao "
            strSQL &= " FROM ( "
            ' OCORRENCIA keeps, for each account, the occurrence row whose dtAlteracao is the
            ' latest one dated in a year up to glbExercicio. For example, with changes in 2021 and
            ' 2024 and exercise 2023, the 2021 row is used. Rows tied on that date all remain.
            strSQL &= " SELECT OC.cdContaContabil , OC.idSituacao "
            strSQL = strSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia OC "
            strSQL &= " WHERE OC.dtAlteracao = (SELECT max(OC2.dtAlteracao)"
            strSQL = strSQL & "                         FROM   " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia OC2"
            strSQL &= "                         WHERE  OC2.cdContaContabil = OC.cdContaContabil"
            strSQL = strSQL & " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND    Year(OC2.dtAlteracao) <= " & glbExercicio & " ) "
            strSQL &= " ) OCORRENCIA "
            strSQL = strSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta ON " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta.cdContaContabil = OCORRENCIA.cdContaContabil "
            strSQL &= " INNER JOIN "
            strSQL &= " ( "
            ' VIGENCIA is the single newest chart version whose reference year is not after the
            ' exercise, so only accounts of that version pass the join.
            strSQL = strSQL & " SELECT TOP 1 UG.idPlanoContaVigencia FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia UG WHERE Year ( UG.dtReferencia ) <= " & glbExercicio
            strSQL &= " ORDER BY dtReferencia DESC "
            strSQL = strSQL & " ) VIGENCIA ON " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta.idPlanoContaVigencia = VIGENCIA.idPlanoContaVigencia "
            ' Each current-account row of a matching account comes out with all its columns plus
            ' idSituacao from OCORRENCIA.
            strSQL = strSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAContaCorrente ContaCorrente ON " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta.cdContaContabil = ContaCorrente.cdContaContabil "

            '-- Se não consegue criar, aborta ...
            If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC) Then
                ' Leaves the False set above as the result.
                Exit Function
            End If
        End If

        fun_DATAVIEW_CONTA_CORRENTE_COMPLETO = True
    End Function

End Module
