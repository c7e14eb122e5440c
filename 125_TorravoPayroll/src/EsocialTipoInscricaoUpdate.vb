' Rebuilds the eSocial field 152000 (tpInsc) and its two options in the GPG database. AtualizarGPG
' first deletes the field's items and then the field itself. It then inserts the field, followed
' by the items 152001 (e-CNPJ) and 152002 (e-CPF), which carry 152000 in ID_CAMPO.
Imports VBLibrary
Imports GP.Comum
Imports GP.Global
Imports SULibrary.modSUSQL
Imports SUControls

Public Class EsocialTipoInscricaoUpdate
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()

        ' The deletes run first, so the IF NOT EXISTS guards below normally find nothing, and any
        ' earlier wording for 152000 is replaced.
        AtualizarEsocialCampoTipoInscricaoGPG()
        InsereTpInscEsocialCampo()
        InsereTpInscEsocialeCNPJ()
        InsereTpInscEsocialeCPF()

    End Sub


    Public Overrides Sub AtualizarBaseEmpresa()
    End Sub

    Private Sub AtualizarEsocialCampoTipoInscricaoGPG()
        ' Items are removed by ID_CAMPO before their field, while the inserts check items by their
        ' own ID.
        funExecutaSQLEx("DELETE FROM eSocial_CampoItem WHERE ID_CAMPO IN (152000)", 512, glbDataBaseODBC)
        funExecutaSQLEx("DELETE FROM eSocial_Campo where ID IN (152000)", 512, glbDataBaseODBC)
    End Sub

    Private Sub InsereTpInscEsocialCampo()
        ' The T-SQL IF NOT EXISTS makes each insert a no-op when its ID is already present, so
        ' each insert can be repeated on its own.
        funExecutaSQLEx("  IF NOT EXISTS
                                  (SELECT ID
                                   FROM eSocial_Campo
                                   WHERE ID = 152000) 
                                BEGIN
                                    INSERT INTO [dbo].[eSocial_Campo]([ID],[NM_CAMPO],[DS_CAMPO])VALUES(152000,'tpInsc','Tipo de Inscrição')
                                END", 512, glbDataBaseODBC)
    End Sub

    Private Sub InsereTpInscEsocialeCNPJ()
        ' CD_ITEM and CD_ORDEM are both 1 here and both 2 for e-CPF, so the options keep their
        ' code order.
        funExecutaSQLEx("  IF NOT EXISTS
                                  (SELECT ID
                                   FROM eSocial_CampoItem
                                   WHERE ID = 152001) 
                                BEGIN
                                    INSERT INTO [dbo].[eSocial_CampoItem]([ID],[ID_CAMPO],[CD_ITEM],[DS_ITEM],[CD_ORDEM]) VALUES (152001,152000,1,'e-CNPJ',1)
                                END", 512, glbDataBaseODBC)
    End Sub

    Private Sub InsereTpInscEsocialeCPF()
        funExecutaSQLEx("  IF NOT EXISTS
                                  (SELECT ID
                                   FROM eSocial_CampoItem
                                   WHERE ID = 152002) 
                                BEGIN
                                    INSERT INTO [dbo].[eSocial_CampoItem]([ID],[ID_CAMPO],[CD_ITEM],[DS_ITEM],[CD_ORDEM]) VALUES (152002,152000,2,'e-CPF',2)
                                END", 512, glbDataBaseODBC)
    End Sub

End Class
