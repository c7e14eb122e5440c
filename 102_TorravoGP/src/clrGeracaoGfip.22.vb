' Builds the fixed-width "00" header record from the SnpInstalacaoGfip and SnpResponsavel
' recordsets and the form's controls, and stores it in LocRegistro00. It also resets the form on
' paint and closes the shared recordsets and file number 1 on unload. Two helpers, a phone editor
' and a verb lookup in VinculoEmpregaticioVerba, turn raw values into record fields.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrGeracaoGfip
  Inherits SUControlador

  'Controles

  Public Sub Form_Paint()

    Try

      ' Clears only while the competence is empty, so repainting does not wipe a filled form.
      If mskdtCompetencia.Text = "" Then
        ' Chama procedimento de limpeza dos controles do formulario
        supLimpaForm(Me.Form)
        ' Set after supLimpaForm, otherwise the clearing would erase this default.
        MskCdRecolhimento.Text = "115"
      End If
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub


  Public Sub Form_Unload(ByRef Cancel As Short)

    ' Lets every later Close run even when one recordset is already closed or was never opened.
    On Error Resume Next

    SnpInstalacaoGfip.Close()
    SnpFPASEmpresa.Close()
    SnpInstalacaoGPS.Close()
    SnpResponsavel.Close()
    snpEmpresa.Close()
    FileClose6(1)

    glfSEFIPMovimento = Nothing

  End Sub


  Private Function funEditaTelefoneFax(parTelefone)

    Dim locFone As String
    Dim LocPrefixo As String
    Dim locNumero As String
    Dim LocTelefone As String

    locFone = ""
    LocPrefixo = ""
    locNumero = ""
    LocTelefone = ""
    funEditaTelefoneFax = "0"

    If Not parTelefone = "0" Then
      ' Inputs of seven digits or fewer get no parenthesised prefix.
      If Len6(Format6(CDec(Trim(parTelefone)), "#", 0, 0)) <= 7 Then
        locFone = Format6(parTelefone, "######-0000", 0, 0)
        LocPrefixo = ""
      Else
        locFone = Format6(parTelefone, "\(000\)0000-0000", 0, 0)
        ' Length is the position of ")" minus 2, for example 5 - 2 = 3 for "(011)".
        LocPrefixo = Mid(locFone, InStr(locFone, "(") + 1, InStr(locFone, ")") - 2)
      End If

      ' With no ")" InStr gives 0, so the slice starts at the first character.
      LocTelefone = Trim(Mid(locFone, InStr(locFone, ")") + 1, 9))
      locNumero = Mid(LocTelefone, 1, InStr(LocTelefone, "-") - 1)
      locNumero = locNumero & Mid(LocTelefone, InStr(LocTelefone, "-") + 1, 4)

      funEditaTelefoneFax = LocPrefixo & "@" & locNumero

    End If

  End Function


  'Através desta Função é Buscada a Verba de Destino, para ocorrer o Vinculo de Verba da Empresa
  Private Function funVerbaDestino(PPesquisa)

    ' Returns cdverbaDestino for the origin code under vinculo 0, and nothing is assigned when no
    ' row matches or the recordset is not created.
    Dim locRecordset As DAORecordset = Nothing

    glbSQL = "Select * from VinculoEmpregaticioVerba " & _
             "where cdVinculoEmpregaticio = 0 " & _
             "and cdVerbaOrigem = " & Val(PPesquisa)

    ' Runs when supCreateRecordset returns True or -1, because Not then yields zero.
    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShort, glbPlataforma, locRecordset)) = 0 Then
      If locRecordset.EOF = False Then
        funVerbaDestino = locRecordset("cdverbaDestino").Value
      End If
      locRecordset.Close()
    End If

  End Function


  ''' <summary>
  ''' Appends each field at a fixed width. Under On Error Resume Next, a failing step is skipped and
  ''' building continues.
  ''' </summary>
  Private Sub GravaHeaderArquivoReg00()

    '===========
    '* REGISTRO 00
    '===========

    On Error Resume Next

    locRegistro = "00"
    locRegistro += Space(51)
    locRegistro += "1"
    locRegistro += Trim(Str6(SnpInstalacaoGfip("TpInscricaoResponsavel").Value))
    locRegistro += Format6(SnpInstalacaoGfip("NrInscricaoResponsavel").Value, "00000000000000", 0, 0)

    locNome = ""
    locNome = funTiraAcentuacao((SnpInstalacaoGfip("nmResponsavel").Value))
    locNome = Trim(Left(LimpaDados(locNome, 0), 30))
    ' Cuts the text to 30 characters and pads it with spaces, so "JOSE" becomes JOSE plus 26
    ' spaces.
    locRegistro += Mid(locNome, 1, 30) & Space(30 - Len6(Mid(locNome, 1, 30)))

    locNome = ""
    locNome = funTiraAcentuacao((SnpResponsavel("nmResponsavel").Value))
    locNome = Trim(Left(LimpaDados(locNome, 0), 20))
    locRegistro += Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
    'CONTATO (ENDEREÇO)
    If SnpResponsavel("cdLogradouro").Value <> 0 Then
      LocDsEndereco = ProcuraLogradouro(SnpResponsavel("cdPais").Value, SnpResponsavel("cdUF").Value, SnpResponsavel("cdMunicipio").Value, SnpResponsavel("cdLogradouro").Value)
    Else
      LocDsEndereco = SnpResponsavel("DsEndereco").Value
    End If
    locNome = ""
    locNome = funTiraAcentuacao(LocDsEndereco)
    locNome = Trim(Left(LimpaDados(locNome, 1), 50))
    locNome += " " & (SnpResponsavel("NrEndereco").Value)

    ' The address plus its number may pass 50 characters and is then cut; shorter text is padded
    ' to 50.
    If Len6(locNome) > 50 Then
      locRegistro += Mid(locNome, 1, 50)
    Else
      locRegistro += Mid(locNome, 1, 50) & Space(50 - Len6(Mid(locNome, 1, 50)))
    End If
    'CONTATO (Bairro)
    LocNmBairro = ProcuraBairro(SnpResponsavel("cdPais").Value, SnpResponsavel("cdUF").Value, SnpResponsavel("cdMunicipio").Value, SnpResponsavel("cdBairro").Value)
    locNome = ""
    locNome = funTiraAcentuacao(LocNmBairro)
    locNome = Trim(Left(LimpaDados(locNome, 1), 20))
    locRegistro += Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
    'CONTATO (Cidade)
    locString = SnpResponsavel("cdCep").Value
    CompletaComZero(locString, 8)
    LocNmMunicipio = ProcuraMunicipio(SnpResponsavel("cdPais").Value, SnpResponsavel("cdUF").Value, SnpResponsavel("cdMunicipio").Value)
    locNome = funTiraAcentuacao(LocNmMunicipio)
    locNome = Trim(Left(LimpaDados(locNome, 1), 20))
    locRegistro += Mid(locNome, 1, 20) & Space(20 - Len6(Mid(locNome, 1, 20)))
    glbItemSelect = ProcuraUF(SnpResponsavel("cdPais").Value, SnpResponsavel("cdUF").Value)
    locRegistro += supRetiraRetorno()
    locString = SnpResponsavel("NrDDDRespons").Value
    CompletaComZero(locString, 4)
    locString = SnpResponsavel("NrFoneRespons").Value
    CompletaComZero(locString, 8)

    locRegistro += Mid(Trim(SnpResponsavel("dsEmailRespons").Value), 1, 60) & Space(60 - Len6(Mid(Trim(SnpResponsavel("dsEmailRespons").Value), 1, 60)))

    ' Reorders "mm/yyyy" into "yyyymm", or uses "13" as the month when chkCompetencia13 is
    ' checked.
    locRegistro += Format6(Mid(mskdtCompetencia.FormattedText, 4, 4), "0000", 0, 0) & If(chkCompetencia13.Value, "13", Format6(Mid(mskdtCompetencia.FormattedText, 1, 2), "00", 0, 0))
    ' Pads the code to three digits, for example "115".
    locRegistro += Format6(Val(MskCdRecolhimento.Text), "000", 0, 0)

    If chkCompetencia13.Value Then
      locRegistro += Space(1)
    ElseIf CboInRecolhimentoFgts.ListIndex = -1 Then
      locRegistro += Space(1)
    Else
      ' Skips the value 4: indices 0, 1 and 2 give 1, 2 and 3, and index 3 gives 5.
      If CboInRecolhimentoFgts.ListIndex > 2 Then
        locRegistro += Format6(CboInRecolhimentoFgts.ListIndex + 2, "0", 0, 0)
      Else
        locRegistro += Format6(CboInRecolhimentoFgts.ListIndex + 1, "0", 0, 0)
      End If
    End If

    If chkCompetencia13.Value Then
      locRegistro += Space(1)
    Else
      ' A parcelamento indicator is written only for codes 307, 317 and 337, with index 0 giving
      ' "1".
      Select Case Val(MskCdRecolhimento.Text)
        Case 327
          locRegistro += Space(1)
        Case 307, 317, 337
          If cboInParcelamento.ListIndex = -1 Then
            locRegistro += Space(1)
          Else
            locRegistro += Format6(cboInParcelamento.ListIndex + 1, "0", 0, 0)
          End If
        Case Else
          locRegistro += Space(1)
      End Select
    End If

    If chkCompetencia13.Value Then
      locRegistro += Space(8)
    ElseIf CboInRecolhimentoFgts.ListIndex = -1 Then
      locRegistro += Space(8)
    ElseIf IsDate6(MskDtRecFGTS.Text) Then
      ' Eight characters in day-month-year order.
      locRegistro += Format6(MskDtRecFGTS.FormattedText, "ddmmyyyy", 0, 0)
    Else
      locRegistro += Space(8)
    End If

    ' With no selection, ListIndex -1 writes "0".
    locRegistro += Format6(CboinRecolhimentoPrevSocial.ListIndex + 1, "0", 0, 0)

    If CboinRecolhimentoPrevSocial.ListIndex = -1 Then
      locRegistro += Space(8)
    ElseIf CboinRecolhimentoPrevSocial.ListIndex + 1 = 2 Then
      locRegistro += Format6(MskDtRecPrevSocial.FormattedText, "ddmmyyyy", 0, 0)
    Else
      locRegistro += Space(8)
    End If

    locRegistro += Space(7)
    locRegistro += Trim(Str6(SnpInstalacaoGfip("tpInscricao").Value))
    locRegistro += Format6(SnpInstalacaoGfip("nrInscricao").Value, "00000000000000", 0, 0)
    locRegistro += Space(18)
    locRegistro += "*"

    ' TiraEnter works on glbParametro, so the record is copied in and read back out.
    glbParametro = locRegistro
    TiraEnter()
    locRegistro = glbParametro

    LocRegistro00 = locRegistro

  End Sub

End Class
