''' <summary>O fundo cinza 25% dos títulos do Anexo 06 do RGF e a leitura estática (snapshot) das suas consultas, nos valores de SULibrary.</summary>
Partial Public Class clsSICONFI_RGF_ANEXO06

    Private Const GRAY_25 As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.Cinza25
    Private Const TIPORECORDSET_ESTATICO As SULibrary.TipoRecordset = SULibrary.TipoRecordset.dbOpenSnapshot

End Class
