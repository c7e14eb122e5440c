' Finds related accounting accounts and reads single segments from dotted level codes.
' funProcuraContaContabilEventoPR reads the accounting mask from Parametros and looks up the level
' code of a base account in ContaContabil. It keeps the nonzero leading segments of that code,
' appends one extra digit chosen by the paridConta category, and rebuilds a full-length level from
' the result. It then returns the account with that level that is flagged for automatic events.
' Failures are reported through glbRetorno and a return value of 0, the segment loop works through
' the shared glbItemSelect, and funRetornaNivel also leaves its result in GlbCdCampo.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL


Partial Public Module modCPLIBINT

   ''' <summary>
   ''' Returns the cdContaContabil of the derived account, or 0 when any query fails or finds no
   ''' row. A paridConta value other than 4 to 7 also returns 0, with no message, after the mask has
   ''' been read. paridTipoDotacao is ByRef, so mapping 4 to 2 changes the caller's value.
   ''' parNivelContabil receives the rebuilt level before the original tail is appended, but only
   ''' for categories 4, 6 and 7.
   ''' </summary>
   Private Function funProcuraContaContabilEventoPR(ByVal parcdContaContabil As Object, ByRef paridTipoDotacao As Object, ByVal parcdFuncao As Object, ByVal parcdFonteRecurso As Object, ByVal paridConta As Object, ByVal parTipoMovimento As Object, Optional ByRef parNivelContabil As Object = Nothing) As Object

      Dim viRetorno As Object
      Dim vsNivel As String
      Dim vsMascara As String
      Dim vsParam As String
      Dim vlxRecordset As DAORecordset

      Dim vnrNivelContabil As Object
      Dim vidTipoVinculo As Object

      Dim viNivelContabil As Short
      Dim vsParamA As String
      Dim vsItemTrab As String

      ' Zero is the failure value that every early Return hands back.
      viRetorno = 0
      vsNivel = ""
      vsMascara = ""

      vnrNivelContabil = Nothing
      vidTipoVinculo = Nothing

      viNivelContabil = 0
      vsParamA = ""


      ' The mask is read first because every branch needs it to format and to strip the level
      ' code.
      vsParam = "SELECT dsMascaraContabil FROM Parametros"

      If Not supCreateRecordset(vsParam, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOPEN_STATIC, glbPlataforma, vlxRecordset) Then
         Return viRetorno
      End If

      If vlxRecordset.EOF Then
         glbRetorno = "Erro na procura da máscara contábil!"
         vlxRecordset.Close()
         Return viRetorno
      End If

      vsMascara = vlxRecordset("dsMascaraContabil").Value
      vlxRecordset.Close()

      ' Each branch runs the same steps and differs only in the digit appended to the level prefix
      ' and, for 5, in one extra filter.
      If paridConta = 4 Then  'Despesa

         ' Dotation type 4 is looked up as type 2; the caller sees this change because the
         ' parameter is ByRef.
         If paridTipoDotacao = 4 Then
            paridTipoDotacao = 2
         End If

         vsParam = "SELECT cdNivelContabil FROM ContaContabil "
         vsParam = vsParam & " WHERE cdContaContabil = " & parcdContaContabil
         If Not supCreateRecordset(vsParam, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOPEN_STATIC, glbPlataforma, vlxRecordset) Then
            Return viRetorno
         End If

         If vlxRecordset.EOF Then
            glbRetorno = "Erro na procura da conta contábil " & parcdContaContabil & " (vínculo da despesa)"
            vlxRecordset.Close()
            Return viRetorno
         End If

         vnrNivelContabil = vlxRecordset("cdNivelContabil").Value
         vlxRecordset.Close()

         vsNivel = ""
         ' The level is written out in mask form, and its dots become "@" separators before the
         ' segments are taken one at a time.
         glbItemSelect = supEditaMascara(CStr(vnrNivelContabil), vsMascara)
         glbItemSelect = Replace(CStr(glbItemSelect), ".", "@")
         vsNivel = ""
         ' The loop ends when glbItemSelect is empty or when a segment has Val 0, so vsNivel holds
         ' only the nonzero leading segments; segments "3", "1", "0" give "31".
         Do Until glbItemSelect = ""
            vsItemTrab = supRetiraRetorno()
            If Val(vsItemTrab) = 0 Then
               Exit Do
            End If
            vsNivel = vsNivel & vsItemTrab
         Loop

         ' Appending the dotation type, for example 2 to "31", gives "312" as the new prefix.
         vsNivel = vsNivel & paridTipoDotacao
         ' The prefix is padded with "0" to the mask's shape and then stripped of mask characters,
         ' which turns it back into a plain level string.
         vsParamA = supCompletaMascara(vsNivel, vsMascara, "0")
         vsNivel = supTiraMascara(vsParamA, viNivelContabil)
         parNivelContabil = vsNivel

         ' Appends the original level's last Len(original) minus Len(new) characters, so the
         ' result has the original length. With a 9-character original and a 6-character prefix,
         ' the last 3 original characters are kept; with a 9-character prefix, nothing is
         ' appended.
         vsNivel = vsNivel & Right(vnrNivelContabil, VB6Methods.Len6(vnrNivelContabil) - VB6Methods.Len6(vsNivel))

         vsParam = "SELECT cdContaContabil FROM ContaContabil "
         ' Single quotes are doubled so the level stays inside the SQL string literal.
         vsParam = vsParam & " WHERE cdNivelContabil = '" & Replace(vsNivel, "'", "''") & "'"
         vsParam = vsParam & " AND idEventoAutomatico = 'S'"
         If Not supCreateRecordset(vsParam, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOPEN_STATIC, glbPlataforma, vlxRecordset) Then
            Return viRetorno
         End If

         If vlxRecordset.EOF Then
            glbRetorno = "Erro na procura do nível contábil " & vsNivel & paridTipoDotacao & " (vínculo da despesa)"
            vlxRecordset.Close()
            Return viRetorno
         End If

         ' The first matching row is taken if more than one account shares the level.
         viRetorno = vlxRecordset("cdContaContabil").Value
         vlxRecordset.Close()

      ElseIf paridConta = 5 Then  'Função

         ' This function-of-government branch appends parcdFuncao to the prefix and does not set
         ' parNivelContabil.
         vsParam = "SELECT cdNivelContabil FROM ContaContabil "
         vsParam = vsParam & " WHERE cdContaContabil = " & parcdContaContabil
         If Not supCreateRecordset(vsParam, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOPEN_STATIC, glbPlataforma, vlxRecordset) Then
            Return viRetorno
         End If

         If vlxRecordset.EOF Then
            glbRetorno = "Erro na procura da conta contábil " & parcdContaContabil & " (função de governo)"
            vlxRecordset.Close()
            Return viRetorno
         End If

         vnrNivelContabil = vlxRecordset("cdNivelContabil").Value
         vlxRecordset.Close()

         vsNivel = ""
         glbItemSelect = supEditaMascara(CStr(vnrNivelContabil), vsMascara)
         glbItemSelect = Replace(CStr(glbItemSelect), ".", "@")
         vsNivel = ""
         Do Until glbItemSelect = ""
            vsItemTrab = supRetiraRetorno()
            If Val(vsItemTrab) = 0 Then
               Exit Do
            End If
            vsNivel = vsNivel & vsItemTrab
         Loop

         vsNivel = vsNivel & parcdFuncao
         vsParamA = supCompletaMascara(vsNivel, vsMascara, "0")
         vsNivel = supTiraMascara(vsParamA, viNivelContabil)

         vsNivel = vsNivel & Right(vnrNivelContabil, VB6Methods.Len6(vnrNivelContabil) - VB6Methods.Len6(vsNivel))

         vsParam = "SELECT cdContaContabil FROM ContaContabil "
         vsParam = vsParam & " WHERE cdNivelContabil = '" & Replace(vsNivel, "'", "''") & "'"
         ' Unlike the other branches, this one also requires idContaContabil = 'A'.
         vsParam = vsParam & " AND idContaContabil = 'A'"
         vsParam = vsParam & " AND idEventoAutomatico = 'S'"
         If Not supCreateRecordset(vsParam, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOPEN_STATIC, glbPlataforma, vlxRecordset) Then
            Return viRetorno
         End If

         If vlxRecordset.EOF Then
            glbRetorno = "Erro na procura do nível contábil " & vsNivel & parcdFuncao & " (função de governo)"
            vlxRecordset.Close()
            Return viRetorno
         End If

         viRetorno = vlxRecordset("cdContaContabil").Value
         vlxRecordset.Close()

      ElseIf paridConta = 6 Then  'Fonte de Recurso

         ' Both source branches first read the source's link type, which decides the digit that is
         ' appended.
         vsParam = "SELECT idTipoVinculo FROM FonteRecurso"
         vsParam = vsParam & " WHERE cdFonteRecurso = " & parcdFonteRecurso
         If Not supCreateRecordset(vsParam, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOPEN_STATIC, glbPlataforma, vlxRecordset) Then
            Return viRetorno
         End If

         If vlxRecordset.EOF Then
            glbRetorno = "Erro na procura da fonte de recurso " & parcdFonteRecurso & " (Fonte de Recurso)"
            vlxRecordset.Close()
            Return viRetorno
         End If

         vidTipoVinculo = vlxRecordset("idTipoVinculo").Value
         vlxRecordset.Close()

         vsParam = "SELECT cdNivelContabil FROM ContaContabil "
         vsParam = vsParam & " WHERE cdContaContabil = " & parcdContaContabil
         If Not supCreateRecordset(vsParam, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOPEN_STATIC, glbPlataforma, vlxRecordset) Then
            Return viRetorno
         End If

         If vlxRecordset.EOF Then
            glbRetorno = "Erro na procura da conta contábil de " & parcdContaContabil & " (Fonte de Recurso)"
            vlxRecordset.Close()
            Return viRetorno
         End If

         vnrNivelContabil = vlxRecordset("cdNivelContabil").Value
         vlxRecordset.Close()

         vsNivel = ""
         glbItemSelect = supEditaMascara(CStr(vnrNivelContabil), vsMascara)
         glbItemSelect = Replace(CStr(glbItemSelect), ".", "@")
         vsNivel = ""
         Do Until glbItemSelect = ""
            vsItemTrab = supRetiraRetorno()
            If Val(vsItemTrab) = 0 Then
               Exit Do
            End If
            vsNivel = vsNivel & vsItemTrab
         Loop

         ' Link type 1 appends "1"; any other value, including null, appends "2".
         If vidTipoVinculo = 1 Then
            vsNivel = vsNivel & "1"
         Else
            vsNivel = vsNivel & "2"
         End If

         vsParamA = supCompletaMascara(vsNivel, vsMascara, "0")
         vsNivel = supTiraMascara(vsParamA, viNivelContabil)
         parNivelContabil = vsNivel

         vsNivel = vsNivel & Right(vnrNivelContabil, VB6Methods.Len6(vnrNivelContabil) - VB6Methods.Len6(vsNivel))

         vsParam = "SELECT cdContaContabil FROM ContaContabil "
         vsParam = vsParam & " WHERE cdNivelContabil = '" & Replace(vsNivel, "'", "''") & "'"
         vsParam = vsParam & " AND idEventoAutomatico = 'S'"
         If Not supCreateRecordset(vsParam, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOPEN_STATIC, glbPlataforma, vlxRecordset) Then
            Return viRetorno
         End If

         If vlxRecordset.EOF Then
            glbRetorno = "Erro na procura do nível contábil " & vsNivel & " (Fonte de Recurso)"
            vlxRecordset.Close()
            Return viRetorno
         End If

         viRetorno = vlxRecordset("cdContaContabil").Value
         vlxRecordset.Close()
      ElseIf paridConta = 7 Then  'Fonte de Recurso DESPESA

         ' The expense-source branch follows the same steps but picks its digit from both the
         ' movement type and the link type.
         vsParam = "SELECT idTipoVinculo FROM FonteRecurso"
         vsParam = vsParam & " WHERE cdFonteRecurso = " & parcdFonteRecurso
         If Not supCreateRecordset(vsParam, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOPEN_STATIC, glbPlataforma, vlxRecordset) Then
            Return viRetorno
         End If

         If vlxRecordset.EOF Then
            glbRetorno = "Erro na procura da fonte de recurso " & parcdFonteRecurso & " (Fonte de Recurso)"
            vlxRecordset.Close()
            Return viRetorno
         End If

         vidTipoVinculo = vlxRecordset("idTipoVinculo").Value
         vlxRecordset.Close()

         vsParam = "SELECT cdNivelContabil FROM ContaContabil "
         vsParam = vsParam & " WHERE cdContaContabil = " & parcdContaContabil
         If Not supCreateRecordset(vsParam, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOPEN_STATIC, glbPlataforma, vlxRecordset) Then
            Return viRetorno
         End If

         If vlxRecordset.EOF Then
            glbRetorno = "Erro na procura da conta contábil de " & parcdContaContabil & " (Fonte de Recurso)"
            vlxRecordset.Close()
            Return viRetorno
         End If

         vnrNivelContabil = vlxRecordset("cdNivelContabil").Value
         vlxRecordset.Close()

         vsNivel = ""
         glbItemSelect = supEditaMascara(CStr(vnrNivelContabil), vsMascara)
         glbItemSelect = Replace(CStr(glbItemSelect), ".", "@")
         vsNivel = ""
         Do Until glbItemSelect = ""
            vsItemTrab = supRetiraRetorno()
            If Val(vsItemTrab) = 0 Then
               Exit Do
            End If
            vsNivel = vsNivel & vsItemTrab
         Loop

         ' Movements 453 and 454 use "3" or "4", and all other movements use "5" or "6", in each
         ' case split by whether the link type is 1.
         If (parTipoMovimento = 453) Or (parTipoMovimento = 454) Then
            If vidTipoVinculo = 1 Then
               vsNivel = vsNivel & "3"
            Else
               vsNivel = vsNivel & "4"
            End If
         Else
            If vidTipoVinculo = 1 Then
               vsNivel = vsNivel & "5"
            Else
               vsNivel = vsNivel & "6"
            End If
         End If

         vsParamA = supCompletaMascara(vsNivel, vsMascara, "0")
         vsNivel = supTiraMascara(vsParamA, viNivelContabil)
         parNivelContabil = vsNivel

         vsNivel = vsNivel & Right(vnrNivelContabil, VB6Methods.Len6(vnrNivelContabil) - VB6Methods.Len6(vsNivel))

         vsParam = "SELECT cdContaContabil FROM ContaContabil "
         vsParam = vsParam & " WHERE cdNivelContabil = '" & Replace(vsNivel, "'", "''") & "'"
         vsParam = vsParam & " AND idEventoAutomatico = 'S'"
         If Not supCreateRecordset(vsParam, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.ADOPEN_STATIC, glbPlataforma, vlxRecordset) Then
            Return viRetorno
         End If

         If vlxRecordset.EOF Then
            glbRetorno = "Erro na procura do nível contábil " & vsNivel & " (Fonte de Recurso)"
            vlxRecordset.Close()
            Return viRetorno
         End If

         viRetorno = vlxRecordset("cdContaContabil").Value
         vlxRecordset.Close()
      End If

      ' Reached with a found account code, or with 0 when paridConta matched no branch.
      Return viRetorno

   End Function

   Public Function funRetornaNivel(ByVal parCategoria As String, ByVal parnrNivel As Short) As Short

      Dim viRetorno As Short
      Dim i As Short
      Dim vicdNivel As Short
      Dim vsCampo As String

      ' GlbCdCampo is cleared on entry and set again on exit.
      GlbCdCampo = 0
      vicdNivel = 1
      vsCampo = ""

      ' vicdNivel counts the dots seen so far plus one, which is the segment the current character
      ' belongs to.
      For i = 1 To VB6Methods.Len6(Trim(parCategoria))
         If Mid(parCategoria, i, 1) = "." Then
            vicdNivel = vicdNivel + 1
         Else
            ' Only characters of the requested segment are collected; the dots themselves never
            ' are.
            If vicdNivel = parnrNivel Then
               vsCampo = vsCampo & Mid(parCategoria, i, 1)
            End If
         End If
         If vicdNivel > parnrNivel Then
            GoTo funRetornaNivel_Proximo
         End If
      Next i

   funRetornaNivel_Proximo:

      ' Val drops leading zeros, so a segment "09" returns 9, and an empty segment returns 0.
      viRetorno = Val(vsCampo)
      GlbCdCampo = Val(vsCampo)

      Return viRetorno

   End Function

End Module
