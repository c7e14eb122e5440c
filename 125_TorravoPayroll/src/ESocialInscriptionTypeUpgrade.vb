' Upgrade step that rebuilds the eSocial field 152000 ('tpInsc') and its two items, 1 e-CNPJ and 2
' e-CPF, in the GPG database. The company-database pass does nothing.
Imports SULibrary

Public Class ESocialInscriptionTypeUpgrade
    Inherits clsVersaoBase


    Public Overrides Sub AtualizarGPG()
        AtualizarEsocialCampoTipoInscricaoGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()

    End Sub

    Private Sub AtualizarEsocialCampoTipoInscricaoGPG()
        ' Items are deleted before their field and then everything is reinserted, so rerunning the
        ' step leaves no duplicate rows for these IDs.
        funExecutaSQLEx("DELETE FROM eSocial_CampoItem WHERE ID_CAMPO IN (152000)", 512, glbDataBaseODBC)
        funExecutaSQLEx("DELETE FROM eSocial_Campo where ID IN (152000)", 512, glbDataBaseODBC)
        funExecutaSQLEx("INSERT INTO [dbo].[eSocial_Campo]([ID],[NM_CAMPO],[DS_CAMPO])VALUES(152000,'tpInsc','Tipo de Inscrição')", 512, glbDataBaseODBC)
        funExecutaSQLEx("INSERT INTO [dbo].[eSocial_CampoItem]([ID],[ID_CAMPO],[CD_ITEM],[DS_ITEM],[CD_ORDEM]) VALUES (152001,152000,1,'e-CNPJ',1)", 512, glbDataBaseODBC)
        funExecutaSQLEx("INSERT INTO [dbo].[eSocial_CampoItem]([ID],[ID_CAMPO],[CD_ITEM],[DS_ITEM],[CD_ORDEM]) VALUES (152002,152000,2,'e-CPF',2)", 512, glbDataBaseODBC)
    End Sub

End Class
