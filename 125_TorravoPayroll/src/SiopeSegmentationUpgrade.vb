''' <summary>
''' Adds a segment-of-operation field for SIOPE contracts. It creates IN_SEGMENTACAO_ATUACAO in
''' SIOPE_REGISTRO_CONTRATO and registers that column in campobasedadosgerador, with the column
''' added before it is registered. It links field 757 to report types 8 and 9 and remaps pc_fundeb
''' percentages. Every statement runs on glbDatabaseEmpresaODBC, including the one called from
''' AtualizarGPG.
''' </summary>
Public Class SiopeSegmentationUpgrade
    Inherits clsVersaoBase

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub AtualizarGPG()
        Insert_tiporelatorioxcampo()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Alterar_SIOPE_REGISTRO_CONTRATO()
        Insert_campobasedadosgerador()
        Update_SIOPE_LOCAL_GP()
    End Sub

    Public Sub Alterar_SIOPE_REGISTRO_CONTRATO()
        Dim strSql As String
        ' NOT NULL with DEFAULT 0 fills every existing contract row with 0 as the column is added.
        strSql = "alter table SIOPE_REGISTRO_CONTRATO  add  IN_SEGMENTACAO_ATUACAO int default 0 not null "
        funExecutaSQLEx(strSql, 512, glbDatabaseEmpresaODBC)
    End Sub


    Public Sub Insert_tiporelatorioxcampo()
        Dim strSql As String
        ' A single multi-row VALUES clause inserts both pairs, (8,757) and (9,757), in one
        ' statement.
        strSql = "insert into tiporelatorioxcampo (cdTipoRelatorio, cdCampo) values (8,757),(9,757)"
        funExecutaSQLEx(strSql, 512, glbDatabaseEmpresaODBC)
    End Sub

    Public Sub Insert_campobasedadosgerador()
        Dim strSql As String
        ' The new cdCampo is computed inside the statement as the current maximum plus one; if the
        ' highest is 900, the new field gets 901. On an empty table MAX returns NULL, so the key
        ' would be NULL.
        strSql =
            "INSERT INTO campobasedadosgerador
                            (cdcampo,
                                dscampo,
                                nmbanco,
                                nmtabela,
                                nmtabeladb,
                                nmcampo,
                                tpcampo,
                                nrtamanho,
                                nrdecimais,
                cdChaveEstrangeira,
                dsArgumento,
                dsCamposSql,
                                idrepeticao,
                                cdvariaveltipo,
                                nrvariavelcampo)
                VALUES      ((select max(cdCampo)+1 from campobasedadosgerador),
                                'Segmento de Atuação',
                                'GP',
                                'SIOPE_REGISTRO_CONTRATO',
                                'SIOPE_REGISTRO_CONTRATO',
                                'in_segmentacao_atuacao',
                                'N',
                                2,
                                0,
                                0,
                                '',
                                '',
                                'N',
                                0,
                                0)"

        funExecutaSQLEx(strSql, 512, glbDatabaseEmpresaODBC)
    End Sub

    Public Sub Update_SIOPE_LOCAL_GP()
        Dim strSql As String
        ' The four statements go as one batch and remap the split in both tables, turning 60 into
        ' 70 and 40 into 30. The first update yields 70, which the 40 filter never matches, so the
        ' two updates cannot affect each other.
        strSql = "update SIOPE_LOCAL_GP set pc_fundeb = 70 where pc_fundeb = 60;
                update SIOPE_LOCAL_GP set pc_fundeb = 30 where pc_fundeb = 40;
                update SIOPE_VERBA_GP set pc_fundeb = 70 where pc_fundeb = 60;
                update SIOPE_VERBA_GP set pc_fundeb = 30 where pc_fundeb = 40;"

        funExecutaSQLEx(strSql, 512, glbDatabaseEmpresaODBC)
    End Sub

End Class
