' Drops and recreates a scratch table of accounting allocation rows under the name the caller
' passes. The DDL dialect is chosen by glbPlataforma. Value 2 gets bracketed T-SQL types, and any
' other value gets TEXT/DOUBLE types. For value 1 the DAO TableDefs collection of the company
' database is refreshed after each step.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports Torravo.GP.modFOLHA
Imports System.Data.SqlClient
Imports GP.Dominio

Public Module modCONTABIL

#Region "ROTINAS REFERENTES AO PROCESSAMENTO CONTÁBIL PADRÃO"

    ''' <summary>
    ''' LocNomeTabela is concatenated unquoted into both statements, so it must be a bare table name
    ''' valid on the active platform.
    ''' </summary>
    Public Sub CriaTabelaTemp_Contabil(LocNomeTabela)

        ' The drop fails when the table does not exist yet. Errors are skipped so creation still
        ' runs, but a failed CREATE is also silent.
        On Error Resume Next

        glbSQL = "Drop Table " & LocNomeTabela

        ' The boolean result is ignored, so execution continues whether or not the drop succeeded.
        If Not supCreateRecordset(glbSQL, 128, Torravo.GP.modComum.glbDataBaseEmpresa, Torravo.GP.modComum.glbDatabaseEmpresaODBC, supForwardOnly, glbPlataforma) Then

        End If

        If glbPlataforma = 1 Then

            ' Refreshing here keeps the DAO collection from still listing the dropped table before
            ' it is recreated.
            Torravo.GP.modComum.glbDataBaseEmpresa.TableDefs.Refresh()

        End If


        If glbPlataforma = 2 Then

            glbSQL = "CREATE TABLE " & LocNomeTabela & " ("
            'COLUNAS
            glbSQL += " [cdLotacao] [varchar] (50) NULL ,"
            glbSQL += " [nmLotacao] [varchar] (50) NULL ,"
            ' cdVerba and cdFilial are smallint here but DOUBLE in the other branch, so readers
            ' get a different numeric type per platform.
            glbSQL += " [cdVerba] [smallint] NULL ,"
            glbSQL += " [cdVerbaRetencao] [smallint] NULL ,"
            glbSQL += " [dsVerba] [varchar] (50) NULL ,"
            glbSQL += " [cdFilial] [smallint] NULL ,"
            glbSQL += " [cdTipoClassificacao] [varchar] (2) NULL ,"
            glbSQL += " [dsTipoClassificacao] [varchar] (50) NULL ,"
            glbSQL += " [dtLancamento] [datetime] NULL ,"
            glbSQL += " [idLancamento] [varchar] (1) NULL ,"
            glbSQL += " [tpNatureza] [varchar] (1) NULL ,"
            glbSQL += " [inRetificacao] [varchar] (1) NULL ,"
            glbSQL += " [vlLotacao] [float] NULL ,"

            glbSQL += " [dsVariavel] [varchar] (200) NULL ,"
            glbSQL += " [dsConta] [varchar] (200) NULL,"
            glbSQL += " [dsContaContabil] [varchar] (200) NULL,"
            glbSQL += " [tpRegistro] [varchar] (1) NULL,"
            glbSQL += " [cdLocalContabil] [float] NULL,"
            glbSQL += " [nrSequenciaIndicadorContabil] [smallint] NULL,"
            glbSQL += " [inDeduzirRetificacao] [smallint] NULL,"
            glbSQL += " [cdProjeto] [smallint] NULL,"
            ' The last column has no trailing comma. A new column added after it needs one, and
            ' the other branch must get the same column.
            glbSQL += " [cdContabilProjeto] [float] NULL"
            glbSQL += ") "

            If Not supCreateRecordset(glbSQL, 0, Torravo.GP.modComum.glbDataBaseEmpresa, Torravo.GP.modComum.glbDatabaseEmpresaODBC, supForwardOnly, glbPlataforma) Then

            End If

        Else
            ' Same 22 columns in the same order as the T-SQL branch.
            glbSQL = "CREATE TABLE " & LocNomeTabela & " ("
            'COLUNAS
            glbSQL += " cdLotacao TEXT (50),"
            glbSQL += " nmLotacao TEXT (50),"
            glbSQL += " cdVerba DOUBLE,"
            glbSQL += " cdVerbaRetencao DOUBLE,"
            glbSQL += " dsVerba TEXT (50),"
            glbSQL += " cdFilial DOUBLE,"
            glbSQL += " cdTipoClassificacao TEXT (2),"
            glbSQL += " dsTipoClassificacao TEXT (50),"
            glbSQL += " dtLancamento datetime,"
            glbSQL += " idLancamento TEXT (1),"
            glbSQL += " tpNatureza TEXT (1),"
            glbSQL += " inRetificacao TEXT (1),"
            glbSQL += " vlLotacao DOUBLE,"

            glbSQL += " dsVariavel TEXT (200),"
            glbSQL += " dsConta TEXT (200),"
            glbSQL += " dsContaContabil TEXT (200),"
            glbSQL += " tpRegistro TEXT (1),"
            glbSQL += " cdLocalContabil DOUBLE,"
            glbSQL += " nrSequenciaIndicadorContabil INTEGER,"
            glbSQL += " inDeduzirRetificacao INTEGER,"
            glbSQL += " cdProjeto INTEGER,"
            glbSQL += " cdContabilProjeto DOUBLE"
            glbSQL += ") "

            If Not supCreateRecordset(glbSQL, 0, Torravo.GP.modComum.glbDataBaseEmpresa, Torravo.GP.modComum.glbDatabaseEmpresaODBC, supForwardOnly, glbPlataforma) Then

            End If
        End If

        ' A second refresh makes the newly created table visible in TableDefs to later DAO code.
        If glbPlataforma = 1 Then

            Torravo.GP.modComum.glbDataBaseEmpresa.TableDefs.Refresh()

        End If


    End Sub
#End Region

End Module
