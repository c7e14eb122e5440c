''' <summary>
''' Shared globals: the GP database and an array pairing company codes with their open databases.
''' </summary>
Module modGP

    Public glbBancoEmpresa() As typBancoEmpresa
    Public glbDatabaseGP As VBLibrary.DAODatabase
    Public Const Log_Ativo As String = ""

End Module

Public Structure typBancoEmpresa
    Public Empresa As Short
    Public Banco As VBLibrary.DAODatabase
End Structure
