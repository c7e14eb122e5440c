''' <summary>
''' Numbers 1 to 3 pick the search field; 0, the default, names none.
''' </summary>
Public Enum Enu_CampoBusca
    ENU_cdFornecedor = 1
    ENU_nrCPFCNPJ = 2
    ENU_nrDocumentoEstrangeiro = 3
End Enum
