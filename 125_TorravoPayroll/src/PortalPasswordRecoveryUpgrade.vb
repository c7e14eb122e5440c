' Adds IN_RECUPERAR_SENHA_EMAIL to PORTAL_PARAMETROS on glbDataBaseODBC only when the audit
' reports it missing, and sets it to 1 on every row that already exists. The company-database step
' is empty.
Imports SULibrary

Public Class PortalPasswordRecoveryUpgrade
   Inherits clsVersaoBase

   Public Sub New()
       MyBase.New
   End Sub

   Public Overrides Sub AtualizarGPG()
       If Not AuditaBaseDados_AuditaDB("GPG", "PORTAL_PARAMETROS", "IN_RECUPERAR_SENHA_EMAIL", "", 0) Then
           funExecutaSQLEx("ALTER TABLE PORTAL_PARAMETROS ADD IN_RECUPERAR_SENHA_EMAIL smallint ", 512, glbDataBaseODBC)
           funExecutaSQLEx("UPDATE PORTAL_PARAMETROS SET  IN_RECUPERAR_SENHA_EMAIL = 1", 512, glbDataBaseODBC)


       End If
   End Sub

   Public Overrides Sub AtualizarBaseEmpresa()

   End Sub

End Class
