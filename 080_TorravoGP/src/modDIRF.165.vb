' Runs the annual routine update when either of two GP database audits, table-level and
' column-level, returns False.
Imports Torravo.SQL
Imports VB = Microsoft.VisualBasic

Partial Module modDIRF

   Public Sub subCompletaEstruturaBD_RAIS()

      If Not AuditaBaseDados("GP", "InstalacaoRaisAssociativa", " ", " ", 0) Then
         Call zzz_subAtualizaRotinasAnuais()
      End If

      ' Checked independently of the first audit, so the update may run twice when both fail.
      If Not AuditaBaseDados("GP", "InstalacaoRais", "nrCGCAssociativa", " ", 0) Then
         Call zzz_subAtualizaRotinasAnuais()
      End If

   End Sub

End Module
