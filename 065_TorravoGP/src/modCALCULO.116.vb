' Builds a one-off stored procedure that deletes FichaFinanceira rows for the enrolment and
' contract pairs listed in the table named by PTabela. The date and tpCalculo filters depend on
' the calculation type. The procedure is created, executed and dropped inside one transaction. Any
' failure rolls back, shows the translated error and ends the application.
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary.VB6Methods

Public Module modCALCULO

   ''' <summary>
   ''' When True, the type-10 branch (and the early type-9 branch) also deletes type 9 and 11 rows
   ''' dated at glbDtRef.
   ''' </summary>
   Public glcinTransitaFolhaComp As Boolean

   Public Sub sp_DeletaFichaGeral(ByVal PData, ByVal PtpCalculo, ByVal PsqHabilitacao, ByVal PTabela)
      Dim lclinProcedureDeleta As String

      ' The Timer6 value as six digits suffixes the procedure name, so the create, exec and drop
      ' below must all reuse this variable.
      lclinProcedureDeleta = "Work" & Format6(Timer6(), "000000")
      glbSQL = "CREATE PROCEDURE sp_DeletaFicha" & lclinProcedureDeleta
      glbSQL = glbSQL & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE "
      glbSQL = glbSQL & " Delete From FichaFinanceira "
      glbSQL = glbSQL & " Where exists (Select " & PTabela & ".cdMatricula from " & PTabela & ""
      glbSQL = glbSQL & "       Where (" & PTabela & ".cdMatricula = FichaFinanceira.cdMatricula"
      glbSQL = glbSQL & "         and  " & PTabela & ".sqContrato = FichaFinanceira.sqContrato)"
      ' Types below 9 delete everything from PData onward: type 9 and 11 rows plus rows of the
      ' matching type. For example, type 5 also clears 6 and 7, and type 6 also clears 7.
      If PtpCalculo < 9 Then
         glbSQL = glbSQL & " and ((dtCompetencia >= '" & Format6(PData, "mm/dd/yyyy") & "')"
         glbSQL = glbSQL & " and (((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao >= 0)"
         If PtpCalculo = 1 Then
            glbSQL = glbSQL & " or (tpCalculo = 1 and sqHabilitacao >= 0))))"
         ElseIf PtpCalculo = 3 Then
            glbSQL = glbSQL & " or (tpCalculo = 3 and sqHabilitacao >= 0 "
            ' For holidays, only the habilitation whose concatenated key matches
            ' UltimaFeriasCalculada in LocNomeTabelaValida is removed.
            glbSQL = glbSQL & " And CONCAT(FichaFinanceira.CdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.SqHabilitacao) = "
            glbSQL = glbSQL & LocNomeTabelaValida & ".UltimaFeriasCalculada"
            glbSQL = glbSQL & "))))"
         ElseIf PtpCalculo = 5 Then
            glbSQL = glbSQL & " or ((tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao >= 0))))"
         ElseIf PtpCalculo = 6 Then
            glbSQL = glbSQL & " or ((tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao >= 0))))"
         Else
            glbSQL = glbSQL & " or (tpCalculo = " & PtpCalculo & " and sqHabilitacao = " & PsqHabilitacao & " or sqHabilitacao = 0))))"
         End If
      ElseIf (PtpCalculo = 10 _
            Or (PtpCalculo = 9 _
                And Format6(PData, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm"))) Then
         ' Comparing "yyyy/mm" strings orders by year, then month. This branch therefore catches
         ' type 10, and type 9 whose PData month precedes glbDtRef's. Only type-10 rows dated
         ' exactly PData go.
         glbSQL = glbSQL & " and (((dtCompetencia = '" & Format6(PData, "mm/dd/yyyy") & "')"
         glbSQL = glbSQL & "   and (tpCalculo = 10 and (sqHabilitacao = " & PsqHabilitacao & " or sqHabilitacao = 0 )))"

         If glcinTransitaFolhaComp Then
            glbSQL = glbSQL & "   or ((dtCompetencia = '" & Format6(glbDtRef, "mm/dd/yyyy") & "')"
            glbSQL = glbSQL & "   and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao >= 0))"
         End If

         glbSQL = glbSQL & "))"
      Else
         ' Remaining types keep only type 9 and 11 rows dated exactly PData.
         glbSQL = glbSQL & " and ((dtCompetencia = '" & Format6(PData, "mm/dd/yyyy") & "')"
         glbSQL = glbSQL & "  and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao >= 0)))"
      End If

      ' The person filter is appended after the exists clause closes, so it applies to
      ' FichaFinanceira directly.
      glbSQL = glbSQL & funRetornaFiltroSQLPessoaRescComp("FichaFinanceira", CType(PtpCalculo, TipoCalculo))

      supBeginTrans()

      Try
         ' This call only creates the procedure. The next call runs the delete, and the third
         ' removes the procedure.
         supCreateRecordset(glbSQL,
                            512,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.Static,
                            glbPlataforma)

         glbSQL = "EXEC sp_DeletaFicha" & lclinProcedureDeleta
         supCreateRecordset(glbSQL,
                            512,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.Static,
                            glbPlataforma)

         glbSQL = "Drop Procedure sp_DeletaFicha" & lclinProcedureDeleta
         supCreateRecordset(glbSQL,
                            512,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.Static,
                            glbPlataforma)
         supCommitTrans()
      Catch ex As Exception
         supRollback()
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
         ApplicationExit6()
      End Try
   End Sub

End Module
