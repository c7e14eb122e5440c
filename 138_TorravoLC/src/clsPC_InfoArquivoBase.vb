' Empty abstract base that serves as the U constraint in clsPC_RepositoryBase.
Option Strict On
Option Explicit On

Public MustInherit Class clsPC_InfoArquivoBase
End Class
