' General helpers for a budget and financial application. One routine packs an exported file into
' an ARJ archive by writing and running a temporary batch file. Two routines build fixed-width
' report header lines for órgão, unidade and departamento, placing codes and descriptions at
' columns derived from the mask widths glbTamMascaraUnidade and glbTamMascaraDepartamento. The
' remaining functions look up descriptions, codes and validations in the database. Several of
' these lookups share the recordset SULibrary.modSUSQL.glbSnapShot, which supCreateRecordset fills
' and the caller must close before another lookup reuses it. Two UI helpers read the code mask for
' the fiscal year from clsParametrosPL and then size or fill form controls.
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Module modFuncoesGerais

  ''' <summary>
  ''' Packs parArquivo from directory parDsCaminho into CP&lt;UG&gt;.ARJ in that same directory. It
  ''' deletes the source file and the batch afterwards, then restores the drive and directory to
  ''' glbCaminhoDiretorio. parDsCaminho must end with a backslash, e.g. "C:\EXPORT\", because file
  ''' names are appended to it directly.
  ''' </summary>
  Public Sub funJuntaArquivosPortal(ByVal parArquivo As String, ByVal parAnoExercicio As Short, ByVal parUG As String, ByVal parDsCaminho As String)

    Dim vlArq As String
    Dim vlNomeFita As String
    Dim vlPath As String
    Dim vlDisco As Short

    vlArq = ""
    vlNomeFita = ""
    vlPath = ""

    ' PORTAL.PIF and ARJ.EXE must both be in the application folder; if either is absent, a
    ' critical message is shown and nothing is written or deleted.
    If VBLibrary.VB6Methods.Dir6(VisualBasic6_Support.App6.Path & "\PORTAL.PIF", FileAttribute.Normal) = "" Then
      Call VBLibrary.VB6Methods.MsgBox6("M0104 - O arquivo " & VisualBasic6_Support.App6.Path & "\PORTAL.PIF" & " não foi encontrado, copie o arquivo ou reinstale o kit!", MsgBoxStyle.Critical, "Mensagem")
      Exit Sub
    End If
    If VBLibrary.VB6Methods.Dir6(VisualBasic6_Support.App6.Path & "\ARJ.EXE", FileAttribute.Normal) = "" Then
      Call VBLibrary.VB6Methods.MsgBox6("M0138 - O programa de compactação " & VisualBasic6_Support.App6.Path & "\ARJ.EXE" & " não foi encontrado, copie o programa ou reinstale o kit!", MsgBoxStyle.Critical, "Mensagem")
      Exit Sub
    End If

    'Muda para o drive onde se encontra o diretório
    ChDrive(Left(parDsCaminho, 2))
    'Abre o prompt do drive
    ChDir(parDsCaminho)

    'Troca o nome da fita pelo nome do arquivo que será gerado
    vlNomeFita = "CP" & VBLibrary.VB6Methods.Format6(parUG, "0000", 0, 0) & ".ARJ"
    ' For parDsCaminho "C:\EXPORT\" (length 10), Mid from 4 with length 6 gives "EXPORT": it skips
    ' the drive, colon and leading backslash and drops the trailing one, so the batch can run
    ' CD\EXPORT. A UG of 12 gives the archive name CP0012.ARJ.
    vlPath = Mid(parDsCaminho, 4, VBLibrary.VB6Methods.Len6(parDsCaminho) - 4)

    'Caracteriza o arquivo batch
    vlArq = parDsCaminho & "TMPBA001.BAT"

    ' FreeFile6 supplies a free file number for writing the batch.
    vlDisco = VBLibrary.VB6FileMethods.FreeFile6(0)

    'Cria arquivo batch de execução do back-up
    'Zera o arquivo batch se já existir
    'Cria o arquivo batch de execução do back-up
    Call VBLibrary.VB6FileMethods.FileOpen6(vlDisco, vlArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
    ' The batch first switches to the drive, e.g. "C:", since CD alone does not change drives.
    Call VBLibrary.VB6FileMethods.FilePrintLine6(vlDisco, Mid(parDsCaminho, 1, 2))
    Call VBLibrary.VB6FileMethods.FilePrintLine6(vlDisco, "CD\" & vlPath) 'Entra no drive de fita
    ' The existing archive is renamed to TMP001.ARJ so that ARJ's A (add) command adds parArquivo
    ' into it. The REN on the next line gives it back its CP name.
    Call VBLibrary.VB6FileMethods.FilePrintLine6(vlDisco, "REN " & vlNomeFita & " TMP001.ARJ")
    Call VBLibrary.VB6FileMethods.FilePrintLine6(vlDisco, VisualBasic6_Support.App6.Path & "\ARJ A TMP001.ARJ " & parArquivo) 'Comando de compactação
    Call VBLibrary.VB6FileMethods.FilePrintLine6(vlDisco, "REN TMP001.ARJ " & vlNomeFita)
    ' EXIT ends the command interpreter once the batch steps are done.
    Call VBLibrary.VB6FileMethods.FilePrintLine6(vlDisco, "EXIT")
    Call VBLibrary.VB6FileMethods.FileClose6(vlDisco) 'Fecha o arquivo batch

    Err.Number = 0
    'Executa arquivo batch
    Call SULibrary.modSULIB.supExecutaShell(vlArq, 0)
    ' The source file and the batch are deleted as soon as the shell call returns.
    Kill(parDsCaminho & parArquivo)
    Kill(vlArq)

    'Retorna o caminho no diretório principal
    ChDrive(Left(modConstantesGerais.glbCaminhoDiretorio, 2))
    ChDir(modConstantesGerais.glbCaminhoDiretorio)


  End Sub

  ''' <summary>
  ''' Returns one 132-character header line. parTipoLinha 1 gives the órgão line, 2 the
  ''' órgão.unidade line, and any other value the departamento line. The departamento line stays
  ''' blank unless glbUsaDepartamento is set and parCdDepartamento is above zero. Descriptions come
  ''' from funBuscaOrgaoUnidadeDepartamento with its message turned off.
  ''' </summary>
  Public Function funBuscaCabecalhoOrgaoUnidadeDepto(ByVal parTipoLinha As Short, ByVal parCdOrgao As Integer, ByVal parcdUnidade As Integer, ByVal parCdDepartamento As Integer, ByVal parCdUG As Integer, _
                                                           ByVal parMensagem As Boolean) As String

    ' A fixed-length buffer keeps the line at exactly 132 characters, so supMontaLinha can write
    ' each piece at an absolute column.
    Dim sTmp As VBLibrary.VB6FixedString
    sTmp = New VBLibrary.VB6FixedString(132)

    sTmp.Value = ""
    'Linha1
    If parTipoLinha = 1 Then
      'Monta Linha
      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, "Órgão...............:  ", 23, "D", 1)
      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parCdOrgao, "00", 0, 0), 2, "E", 24)
      ' The description column is 26 + unidade mask + (departamento mask + 1 when departamento is
      ' used) + 2. With masks 3 and 4 this is 26+3+5+2 = 36; without departamento it is 31. All
      ' three line types use the same column, so the descriptions line up.
      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, funBuscaOrgaoUnidadeDepartamento(parCdOrgao, 0, 0, 9999, False), 40, "E", 26 + glbTamMascaraUnidade + (If(glbUsaDepartamento, glbTamMascaraDepartamento + 1, 0)) + 2)
    ElseIf parTipoLinha = 2 Then
      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, "Unidade Orçamentária:  ", 23, "D", 1)

      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parCdOrgao, "00", 0, 0), 2, "E", 24)
      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, ".", 1, "D", 26)
      ' Unidade is padded to 2 digits when its mask is 2 and to 3 otherwise, and written at column
      ' 27, right after the dot at 26.
      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parcdUnidade, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 27)

      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, funBuscaOrgaoUnidadeDepartamento(parCdOrgao, parcdUnidade, 0, 9999, False), 40, "E", 26 + glbTamMascaraUnidade + (If(glbUsaDepartamento, glbTamMascaraDepartamento + 1, 0)) + 2)
    Else
      If glbUsaDepartamento And Val(parCdDepartamento) > 0 Then
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, glbDesCabDepartamento.Value, 23, "D", 1)
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parCdOrgao, "00", 0, 0), 2, "E", 24)
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, ".", 1, "D", 26)
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parcdUnidade, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 27)
        ' The second dot follows the unidade: a 2-digit unidade fills 27-28, so the dot is at 29
        ' and the departamento starts at 30; a 3-digit unidade moves both one column right.
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, ".", 1, "D", If(glbTamMascaraUnidade = 2, 29, 30))
        ' Departamento is padded to 2 or 3 digits per its mask, and to 4 digits for any other mask
        ' size.
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parCdDepartamento, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "E", If(glbTamMascaraUnidade = 2, 30, 31))

        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, funBuscaOrgaoUnidadeDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parCdUG, False), 40, "E", 26 + glbTamMascaraUnidade + (If(glbUsaDepartamento, glbTamMascaraDepartamento + 1, 0)) + 2)
      End If
    End If

    funBuscaCabecalhoOrgaoUnidadeDepto = sTmp.Value


  End Function

  ''' <summary>
  ''' Returns "" for number 0 without querying. Otherwise it reads the complement text for the UG
  ''' and number, strips line feeds (char(10)) in SQL so the text comes back as one line, and trims
  ''' the result.
  ''' </summary>
  Public Function funBuscaComplHistorico(ByVal parnrComplHistorico As Integer, ByVal parCdUnidadeGestora As Integer) As String

    If parnrComplHistorico = 0 Then
      funBuscaComplHistorico = ""
    Else
      'Busca complemento de histórico
      funBuscaComplHistorico = Trim(CStr(SULibrary.modSUSQL.supValorSQL("SELECT replace(cast(dsComplHistorico as varchar(4000)), char(10), '') as dsComplHistorico FROM ComplementoHistorico " & " WHERE cdUnidadeGestora = " & Val(parCdUnidadeGestora) & " AND nrComplHistorico = " & Val(parnrComplHistorico), 512, glbDatabaseMvtoODBC, "dsComplHistorico", "") & ""))
    End If

  End Function

  ''' <summary>
  ''' Returns, as text, the cdUnidade of the first OrgaoUnidade row for the órgão that passes the
  ''' filters. It is empty when no row matches. Rows with cdUnidade 0 are always excluded.
  ''' </summary>
  Public Function funVerificaUG(ByVal parOrgao As Integer, ByVal parUnidade As Integer, ByVal parUG As Integer) As String

    Dim vlSQL As String
    vlSQL = "Select cdUnidade from OrgaoUnidade "
    ' When parUG is 9998, the query joins UnidadeGestora and accepts any UG whose
    ' idTipoInstituicao is 1, 2 or 7, instead of filtering on one UG.
    If Val(parUG) = 9998 Then
      vlSQL = vlSQL & ", UnidadeGestora "
    End If
    vlSQL = vlSQL & "WHERE cdOrgao = " & parOrgao

    ' The unidade filter is dropped when parUnidade is all nines for the mask size. With a 3-digit
    ' mask, 999 matches any unidade of the órgão; with a 2-digit mask, 99 does.
    If Val(parUnidade) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
      vlSQL = vlSQL & " And cdUnidade = " & parUnidade
    End If
    If Val(parUG) = 9998 Then
      vlSQL = vlSQL & " AND OrgaoUnidade.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
      vlSQL = vlSQL & " AND idTipoInstituicao IN (1,2,7)"

    Else
      vlSQL = vlSQL & " AND cdUnidadeGestora = " & parUG
    End If
    vlSQL = vlSQL & " AND cdUnidade <> 0"

    ' Not on an integer is bitwise, so (Not r) = 0 holds only when r is -1, i.e. True. Only then
    ' is the shared glbSnapShot read.
    If (Not SULibrary.modSUSQL.supCreateRecordset(vlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.RecordsetLeituraRapida, SULibrary.modSUSQL.glbPlataforma)) = 0 Then

      If SULibrary.modSUSQL.glbSnapShot.EOF Then
        funVerificaUG = ""
      Else
        funVerificaUG = CStr(SULibrary.modSUSQL.glbSnapShot("cdUnidade").Value)
      End If

      ' Closing the shared snapshot here lets the next lookup reuse it.
      SULibrary.modSUSQL.glbSnapShot.Close()
    End If

  End Function

  ''' <summary>
  ''' Returns the description trimmed and followed by a colon, e.g. " Secretaria " becomes
  ''' "Secretaria:".
  ''' </summary>
  Public Function funBuscaCabecalhoDepartamento(ByVal parWidth As Short, ByVal pardsDepartamento As String, ByVal parForm As VBLibrary.VB6Form) As String

    funBuscaCabecalhoDepartamento = Trim(Trim(pardsDepartamento)) & ":"

  End Function

  ''' <summary>
  ''' Reads the description from OrgaoUnidadeRestos for the three codes. A message is shown when
  ''' nothing is found and parMensagem is set. Ordering by dtExercicio descending puts the most
  ''' recent exercise first when several rows match.
  ''' </summary>
  Public Function funBuscaOrgaoUnidadeDeptoRestos(ByVal parCdOrgao As Short, ByVal parcdUnidade As Short, ByVal parCdDepartamento As Short, ByVal parCdUG As Integer, ByVal parMensagem As Boolean, Optional ByVal parExercicio As Short = -1) As String

    Dim vlSQL As String
    Dim vlDsOrgaoUnidadeDepartamento As String

    vlSQL = " SELECT dsOrgaoUnidade FROM OrgaoUnidadeRestos"
    vlSQL = vlSQL & " WHERE cdOrgao = " & parCdOrgao
    vlSQL = vlSQL & "   AND cdUnidade = " & parcdUnidade
    vlSQL = vlSQL & "   AND cdDepartamento = " & parCdDepartamento
    ' The year filter applies only to a positive parExercicio earlier than glbExercicio. The
    ' default -1, the current year or a later year all search every exercise.
    If parExercicio > 0 And parExercicio < glbExercicio Then
      vlSQL = vlSQL & " AND dtExercicio = " & parExercicio
    End If
    ' The UG filter is added only for a UG below 9000 and a nonzero unidade. The órgão-level
    ' header call passes UG 9999 and unidade 0, so it never adds it.
    If Val(parCdUG) < 9000 And Not Val(parcdUnidade) = 0 Then  'FSW-01096
      vlSQL = vlSQL & " AND cdUnidadeGestora = " & Val(parCdUG)

    End If
    vlSQL = vlSQL & " ORDER BY dtExercicio DESC"
    'Chamada da procedure que executa o select

    vlDsOrgaoUnidadeDepartamento = CStr(SULibrary.modSUSQL.supValorSQL(vlSQL, 512, glbDatabaseMvtoODBC, "dsOrgaoUnidade", ""))

    If vlDsOrgaoUnidadeDepartamento.Length = 0 And parMensagem Then
      Call SULibrary.modSULIB.supSMsgBox("Órgão/Unidade/Departamento não cadastrado(a) !", 48)
    End If
    funBuscaOrgaoUnidadeDeptoRestos = vlDsOrgaoUnidadeDepartamento


  End Function

  ''' <summary>
  ''' Same layout and column rules as funBuscaCabecalhoOrgaoUnidadeDepto, but descriptions come from
  ''' funBuscaOrgaoUnidadeDeptoRestos with parExercicio passed through. The órgão line looks up with
  ''' UG 9999; the other lines use parCdUG.
  ''' </summary>
  Public Function funBuscaCabecalhoOrgaoUnidadeDeptoRestos(ByVal parTipoLinha As Byte, ByVal parCdOrgao As Short, ByVal parcdUnidade As Short, ByVal parCdDepartamento As Short, ByVal parCdUG As Integer, ByVal parMensagem As Boolean, _
       Optional ByVal parExercicio As Short = -1) As String

    Dim sTmp As VBLibrary.VB6FixedString
    ' A fixed 132-character buffer lets each supMontaLinha call write at an absolute column.
    sTmp = New VBLibrary.VB6FixedString(132)
    sTmp.Value = ""
    'Linha1
    If parTipoLinha = 1 Then
      'Monta Linha
      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, "Órgão...............:  ", 23, "D", 1)
      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parCdOrgao, "00", 0, 0), 2, "E", 24)
      If parExercicio = -1 Then
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, funBuscaOrgaoUnidadeDeptoRestos(parCdOrgao, 0, 0, 9999, False, -1), 40, "E", 26 + glbTamMascaraUnidade + (If(glbUsaDepartamento, glbTamMascaraDepartamento + 1, 0)) + 2)
      Else
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, funBuscaOrgaoUnidadeDeptoRestos(parCdOrgao, 0, 0, 9999, False, parExercicio), 40, "E", 26 + glbTamMascaraUnidade + (If(glbUsaDepartamento, glbTamMascaraDepartamento + 1, 0)) + 2)
      End If
    ElseIf parTipoLinha = 2 Then
      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, "Unidade Orçamentária:  ", 23, "D", 1)

      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parCdOrgao, "00", 0, 0), 2, "E", 24)
      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, ".", 1, "D", 26)
      Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parcdUnidade, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 27)

      If parExercicio = -1 Then
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, funBuscaOrgaoUnidadeDeptoRestos(parCdOrgao, parcdUnidade, 0, parCdUG, False, -1), 40, "E", 26 + glbTamMascaraUnidade + (If(glbUsaDepartamento, glbTamMascaraDepartamento + 1, 0)) + 2)
      Else
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, funBuscaOrgaoUnidadeDeptoRestos(parCdOrgao, parcdUnidade, 0, parCdUG, False, parExercicio), 40, "E", 26 + glbTamMascaraUnidade + (If(glbUsaDepartamento, glbTamMascaraDepartamento + 1, 0)) + 2)
      End If
    Else
      If glbUsaDepartamento And Val(parCdDepartamento) > 0 Then
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, glbDesCabDepartamento.Value, 23, "D", 1)
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parCdOrgao, "00", 0, 0), 2, "E", 24)
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, ".", 1, "D", 26)
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parcdUnidade, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 27)
        ' The dot position depends on the unidade mask, as in the non-restos header: column 29 for
        ' a 2-digit unidade and 30 for a 3-digit one.
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, ".", 1, "D", If(glbTamMascaraUnidade = 2, 29, 30))
        Call SULibrary.modSUPRINT.supMontaLinha(sTmp, VBLibrary.VB6Methods.Format6(parCdDepartamento, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "E", If(glbTamMascaraUnidade = 2, 30, 31))

        If parExercicio = -1 Then
          Call SULibrary.modSUPRINT.supMontaLinha(sTmp, funBuscaOrgaoUnidadeDeptoRestos(parCdOrgao, parcdUnidade, parCdDepartamento, parCdUG, False, -1), 40, "E", 26 + glbTamMascaraUnidade + (If(glbUsaDepartamento, glbTamMascaraDepartamento + 1, 0)) + 2)
        Else
          Call SULibrary.modSUPRINT.supMontaLinha(sTmp, funBuscaOrgaoUnidadeDeptoRestos(parCdOrgao, parcdUnidade, parCdDepartamento, parCdUG, False, parExercicio), 40, "E", 26 + glbTamMascaraUnidade + (If(glbUsaDepartamento, glbTamMascaraDepartamento + 1, 0)) + 2)
        End If
      End If
    End If

    funBuscaCabecalhoOrgaoUnidadeDeptoRestos = sTmp.Value


  End Function

  ''' <summary>
  ''' Returns True when the application code exists and either its UG group is 9999 or parCdUG
  ''' belongs to that group's list. A missing code, a missing group or a UG outside the group
  ''' returns False, with an optional message; a failed query also returns False.
  ''' </summary>
  Public Function funValidaUGCodigoAplicacao(ByVal parCdUG As Integer, ByVal parCodigoAplicacao As Double, ByVal parMensagem As Boolean) As Boolean

    Dim rsCodigoAplicacao As VBLibrary.DAORecordset
    Dim rsUG As VBLibrary.DAORecordset
    Dim viGrupoUnidadeGestora As Short

    funValidaUGCodigoAplicacao = False

    If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT cdGrupoUnidadeGestora FROM CodigoAplicacao" & " WHERE cdAplicacao = " & parCodigoAplicacao, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.RecordsetLeituraRapida, SULibrary.modSUSQL.glbPlataforma, rsCodigoAplicacao)) = 0 Then

      If rsCodigoAplicacao.EOF Then
        If parMensagem Then
          Call SULibrary.modSULIB.supSMsgBox("Código de Aplicação não cadastrado!", 64)
        End If
        rsCodigoAplicacao.Close()
        Exit Function
      Else
        ' The group code is read before closing, and the same recordset variable is then reused
        ' for the group query.
        viGrupoUnidadeGestora = CShort(rsCodigoAplicacao("cdGrupoUnidadeGestora").Value)
        rsCodigoAplicacao.Close()

        If viGrupoUnidadeGestora <> 9999 Then
          If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora" & " WHERE cdGrupoUnidadeGestora = " & CStr(viGrupoUnidadeGestora), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.RecordsetLeituraRapida, SULibrary.modSUSQL.glbPlataforma, rsCodigoAplicacao)) = 0 Then

            If rsCodigoAplicacao.EOF Then
              If parMensagem Then
                Call SULibrary.modSULIB.supSMsgBox("Grupo de Unidade Gestora não cadastrado!", 64)
              End If
              rsCodigoAplicacao.Close()
              Exit Function
            Else
              ' inGrupoUnidadeGestora is pasted after IN, so it must hold a parenthesized SQL
              ' list. The query returns a row only when parCdUG is in that list.
              If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM UnidadeGestora" & " WHERE cdUnidadeGestora = " & CStr(parCdUG) & " AND cdUnidadeGestora IN " & rsCodigoAplicacao("inGrupoUnidadeGestora").Value, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.RecordsetLeituraRapida, SULibrary.modSUSQL.glbPlataforma, rsUG)) = 0 Then

                If rsUG.EOF Then
                  If parMensagem Then
                    Call SULibrary.modSULIB.supSMsgBox("Código de Aplicação não está relacionado para esta Unidade Gestora!", 64)
                  End If
                  rsCodigoAplicacao.Close()
                  rsUG.Close()
                  Exit Function
                Else
                  rsUG.Close()
                  rsCodigoAplicacao.Close()
                End If
              Else
                rsCodigoAplicacao.Close()
                Exit Function
              End If
            End If

          Else
            Exit Function
          End If
        End If
      End If
      ' Reached only after the first query succeeds with a row and, for a group other than 9999,
      ' the UG was found in the group.
      funValidaUGCodigoAplicacao = True

    End If
  End Function

  ''' <summary>
  ''' Returns cdTCE for the órgão/unidade/departamento, or 0 when no row exists or the value is
  ''' null. parEntidade 1, 2 or 3 returns 0 without querying if the órgão, unidade or departamento
  ''' code respectively is zero; any other value always queries.
  ''' </summary>
  Public Function funBuscaEntidadeExecutoraTCE(ByVal parCdOrgao As Short, ByVal parcdUnidade As Short, ByVal parCdDepartamento As Short, ByVal parCdUG As Integer, ByVal parMensagem As Boolean, Optional ByVal parEntidade As Short = -1) As Short

    funBuscaEntidadeExecutoraTCE = 0
    If parEntidade > -1 Then
      Select Case parEntidade
        Case 1
          If parCdOrgao = 0 Then
            Exit Function
          End If
        Case 2
          If parcdUnidade = 0 Then
            Exit Function
          End If
        Case 3
          If parCdDepartamento = 0 Then
            Exit Function
          End If
      End Select
    End If

    If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT cdTCE FROM OrgaoUnidade" & " WHERE cdOrgao =" & CStr(parCdOrgao) & " AND cdUnidade =" & CStr(parcdUnidade) & " AND cdDepartamento =" & CStr(parCdDepartamento), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.RecordsetLeituraRapida, SULibrary.modSUSQL.glbPlataforma)) = 0 Then

      ' An empty result and a null cdTCE both count as not registered, so the result stays 0.
      If SULibrary.modSUSQL.glbSnapShot.EOF Or modRotinas.IsNull(SULibrary.modSUSQL.glbSnapShot("cdTCE").Value) Then
        If parMensagem Then
          Call SULibrary.modSULIB.supSMsgBox("Departamento não cadastrado(a) !", 48)
        End If
        SULibrary.modSUSQL.glbSnapShot.Close()
      Else
        ' Val turns the field into a number before narrowing it to Short.
        funBuscaEntidadeExecutoraTCE = CShort(Val(SULibrary.modSUSQL.glbSnapShot("cdTCE").Value))
        SULibrary.modSUSQL.glbSnapShot.Close()
      End If
    End If

  End Function

  ''' <summary>
  ''' Reads the program description from the Programa table in the CP database (glbDatabaseCP), not
  ''' the movement database, matching both cdPrograma and idPortaria42. Returns "" when not found.
  ''' </summary>
  Public Function funBuscaProgramaPortaria(ByVal parCdPrograma As Short, ByVal parPortaria As Short, ByVal parMensagem As Boolean) As String

    funBuscaProgramaPortaria = ""

    If (Not SULibrary.modSUSQL.supCreateRecordset("SELECT dsPrograma FROM Programa " & " WHERE cdPrograma = " & Val(parCdPrograma) & " AND idPortaria42 = " & Val(parPortaria), 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.RecordsetLeituraRapida, SULibrary.modSUSQL.glbPlataforma)) = 0 Then

      If SULibrary.modSUSQL.glbSnapShot.EOF Then
        If parMensagem Then
          Call SULibrary.modSULIB.supSMsgBox("M1501 - Programa não cadastrado!", 48)
        End If
        SULibrary.modSUSQL.glbSnapShot.Close()
      Else
        funBuscaProgramaPortaria = CStr(SULibrary.modSUSQL.glbSnapShot("dsPrograma").Value)
        SULibrary.modSUSQL.glbSnapShot.Close()
      End If
    End If

  End Function

  ''' <summary>
  ''' Widens the code field by 70 units per mask character beyond 7. For a 10-character mask it adds
  ''' 3 × 70 = 210. If the field's right edge then passes the label's Left by d, the label moves
  ''' right by 1.5d and shrinks by d; e.g. a 100 overlap moves it 150 and narrows it 100.
  ''' </summary>
  Public Sub subAlinhaMskLabelAplicacaoForm(ByVal parmskCdAplicacao As SUControls.SUMask, ByVal parlbDsAplicacao As VBLibrary.VB6Label)

    Dim viTamanhoMascara As Short
    Dim vcParametro As New clsParametrosPL
    Dim vsMascara As String

    On Error GoTo Trata_Erro
    ' Parameters are loaded as in force on the first day of the fiscal year. The application-code
    ' mask is preferred, then the FR detail mask; if neither is enabled, the mask stays empty and
    ' no control is resized.
    vcParametro.CarregaVigencia("01/01/" & glbExercicio)
    vsMascara = ""
    If vcParametro.UtilizaCodigoAplicacao Then
      vsMascara = vcParametro.MascaraCodigoAplicacao
    Else
      If vcParametro.UtilizaDetalhamentoFR Then
        vsMascara = vcParametro.MascaraDetalhamentoFR
      End If
    End If
    vcParametro = Nothing 'liberando a memória
    If VBLibrary.VB6Methods.Len6(Trim(vsMascara)) > 7 Then
      viTamanhoMascara = CShort(VBLibrary.VB6Methods.Len6(Trim(vsMascara)))
      viTamanhoMascara = viTamanhoMascara - 7
      viTamanhoMascara = viTamanhoMascara * 70
      CType(parmskCdAplicacao, VBLibrary.VB6UserControl).Width = CType(parmskCdAplicacao, VBLibrary.VB6UserControl).Width + viTamanhoMascara
      If CType(parmskCdAplicacao, VBLibrary.VB6UserControl).Width + CType(parmskCdAplicacao, VBLibrary.VB6UserControl).Left > parlbDsAplicacao.Left Then
        viTamanhoMascara = CShort(CType(parmskCdAplicacao, VBLibrary.VB6UserControl).Width + CType(parmskCdAplicacao, VBLibrary.VB6UserControl).Left - parlbDsAplicacao.Left)
        parlbDsAplicacao.Left = parlbDsAplicacao.Left + viTamanhoMascara * 1.5
        parlbDsAplicacao.Width = parlbDsAplicacao.Width - viTamanhoMascara
      End If
    End If
    Exit Sub

' Any error, including one from loading the parameters, shows the translated error text. Resizing
' already applied is kept.
Trata_Erro:
    Call SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

  End Sub

  Public Sub subAtribuiTodosParaCdAplicacao(ByVal parCampoCdAplicacao As SUControls.SUMask, ByVal parDescricao As VBLibrary.VB6Label, Optional ByVal parConcatenaCodigoDescricao As Boolean = True, Optional ByRef parRetornoCodigo As Integer = 0)

    Dim viCodigoTodosAplicacao As Integer
    Dim vsDescricao As String
    Dim vsMascara As String
    Dim vcParametro As New clsParametrosPL

    On Error GoTo Trata_Erro
    vsDescricao = ""
    vsMascara = ""
    vcParametro.CarregaVigencia("01/01/" & glbExercicio)
    If vcParametro.UtilizaCodigoAplicacao Then
      vsMascara = vcParametro.MascaraCodigoAplicacao
    Else
      If vcParametro.UtilizaDetalhamentoFR Then
        vsMascara = vcParametro.MascaraDetalhamentoFR
      End If
    End If
    vcParametro = Nothing 'liberando a memória

    ' The code is obtained from the mask before the empty-mask fallback below, so an empty mask is
    ' passed as is.
    viCodigoTodosAplicacao = funRetornaCodigoTodosAplicacao(vsMascara)

    If vsMascara = "" Then
      ' Without a configured mask, one is built from the code by turning each 9 into #. A code of
      ' 999 gives "###", so MaxLength becomes 3.
      vsMascara = Replace(CStr(viCodigoTodosAplicacao), "9", "#")
    End If
    parCampoCdAplicacao.MaxLength = VBLibrary.VB6Methods.Len6(vsMascara)
    parCampoCdAplicacao.Text = SULibrary.modSULIB.supEditaMascara(CStr(viCodigoTodosAplicacao), vsMascara)
    vsDescricao = If(parConcatenaCodigoDescricao, parCampoCdAplicacao.Text & " - ", "") & "Todos"

    If parDescricao Is Nothing Then
      parCampoCdAplicacao.Description = vsDescricao
    Else
      parDescricao.Caption = vsDescricao
    End If
    parRetornoCodigo = CInt(Val(viCodigoTodosAplicacao))

    Exit Sub

Trata_Erro:
    Call SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)
  End Sub

End Module
