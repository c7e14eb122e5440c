Option Strict On

''' <summary>
''' Values follow member order, 0 to 6. Inserting or reordering members shifts every later value.
''' </summary>
Public Enum EnumTabRepresentante
    Dados_Cadastrais
    Endereco
    Categoria
    Produto
    Representante
    Quadro_Societario
    Consorcio_Empresas
End Enum 'ST0-as013: Na tentativa de começar a separar as enumerações do ASDBRaiz.

''' <summary>
''' Define os temas existentes no sistema TorravoTB. 
''' </summary>
Public Enum EnuTemaTorravoTB
    ''' <summary>
    ''' Values are explicit and not contiguous. Keep them unchanged when adding members.
    ''' </summary>
    ContasPublicasAdministracaoGeral = 3
    Licitacoes = 7
End Enum

''' <summary>
''' O enum de tipo de acesso, impõe o tipo de restrição de informações que será imposta a este grupo
''' </summary>
Public Enum Enum_TipoAcessoExclusivo
    PorProduto = 1
    PorBancoDados = 2
End Enum

''' <summary>
''' Explicit values starting at 1, so 0 matches no member.
''' </summary>
Public Enum Enu_CampoBusca
    ENU_cdFornecedor = 1
    ENU_nrCPFCNPJ = 2
    ENU_nrDocumentoEstrangeiro = 3
End Enum
