' Builds the first record of the output (sequence 000001) for the employer and its responsible
' person, plus two single-column lookups used while filling it. MontaRegistro_0 resets the two
' record counters and sizes glfdetalhe to 428 characters for the generic layout or 584 for the
' standard one. It then writes each field at a fixed position with Mid$ statements, reading the
' employer from snpRAIS, the person from snpResponsavel and the options from form controls. The
' base year chooses between copies of each layout whose later fields sit one position apart. In
' the standard layout a missing birth date is looked up through BuscaInformacaoDoFuncionario and
' then BuscaInformacaoDaPessoa, with glbCdPessoa carrying the person code between them.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrGeracaoRais
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Fills glfdetalhe in place and returns nothing. Mid$ used as a statement never changes the
    ''' string's length, so each field is written into the pre-sized blank buffer. A shorter value
    ''' leaves the rest of its field as spaces, and a longer one is clipped to the field width or to
    ''' the end of the string.
    ''' </summary>
    Private Sub MontaRegistro_0()
    'Registro principal do empregador
    
    Dim cDataNascimento      As String = ""
    Dim rsQuery              As DAORecordset = Nothing
    Dim lstrMsg              As String = ""
    
    Try
       glfTotReg_1 = 0
       glfTotReg_2 = 0
       
        ' Every later offset assumes this length, and any write that reaches past the end is
        ' clipped.
        If chkGenerico.Value = 1 Then
           glfdetalhe = Space(428)
        Else
           glfdetalhe = Space(584)
        End If     
        
        '1posicao
        Mid$(glfdetalhe, 1, 6) = "000001"
        ' The CGC is zero-padded to 14 digits at 7-20, and the prefix takes two digits plus a
        ' literal 0 at 21-23.
        Mid$(glfdetalhe, 7, 14) = Format6(snpRAIS("NrCGC").Value, "00000000000000", 0, 0)
        Mid$(glfdetalhe, 21, 3) = Format6(snpRAIS("NrPrefixo").Value, "00", 0, 0) & "0"
        If chkGenerico.Value = 1 Then
           Mid$(glfdetalhe, 24, 1) = "1"
        Else
           Mid$(glfdetalhe, 24, 1) = "1"
        End If
        
        ' The CPF is padded to 14 digits here (25-38), while later fields repeat it as 11 digits.
        Mid$(glfdetalhe, 25, 14) = Format6(snpResponsavel("nrCPF").Value, "00000000000000", 0, 0)
        '11 1
        Mid$(glfdetalhe, 39, 1) = "4"
        
        '12 60
        lstrMsg = CStr(funTiraAcentuacao(snpResponsavel("nmResponsavel").Value))
        ' The name has its accents removed, is cleaned with LimpaDados mode 1, trimmed and cut to
        ' 40 characters for 40-79.
        lstrMsg = Trim(LimpaDados(lstrMsg, 1))
        Mid$(glfdetalhe, 40, 40) = Mid(lstrMsg, 1, 40)
        
        '13
        If snpResponsavel("cdLogradouro").Value <> 0 Then
           ' A coded street (nonzero cdLogradouro) is resolved by ProcuraLogradouro. Otherwise the
           ' free-text dsEndereco is used. Both are clipped to 40 characters.
           Mid$(glfdetalhe, 80, 40) = Mid$(ProcuraLogradouro(snpResponsavel("cdPais").Value, _
                                                             snpResponsavel("cdUF").Value, _
                                                             snpResponsavel("cdMunicipio").Value, _
                                                             snpResponsavel("cdLogradouro").Value), 1, 40)
        Else
           Mid$(glfdetalhe, 80, 40) = Mid$(snpResponsavel("dsEndereco").Value, 1, 40)
        End If
        
        '14 6
        Mid$(glfdetalhe, 120, 6) = Format6(snpResponsavel("NrEndereco").Value, "000000", 0, 0)
        '15 21
        Mid$(glfdetalhe, 126, 21) = Mid$(snpResponsavel("DsComplemento").Value, 1, 21)
        '16 19
        Mid$(glfdetalhe, 147, 19) = Mid$(ProcuraBairro(snpResponsavel("cdPais").Value,
                                                       snpResponsavel("cdUF").Value,
                                                       snpResponsavel("cdMunicipio").Value,
                                                       snpResponsavel("cdBairro").Value), 1, 19)
    
         ' The CEP follows the same choice as the street: the stored cdCep when there is no coded
         ' street, otherwise the cdCep of the PosicaoLogradouro row for that street, municipality
         ' and UF.
         If snpResponsavel("cdLogradouro").Value = 0 Then
           Mid$(glfdetalhe, 166, 8) = Format6(snpResponsavel("cdCep").Value, "00000000", 0, 0)
        Else
           lstrMsg = String.Format("SELECT cdCep " & vbCrLf & _
              "                             FROM PosicaoLogradouro " & vbCrLf & _
              "                            WHERE cdLogradouro = {0}" & vbCrLf & _
              "                              AND CdMunicipio  = {1}" & vbCrLf & _
              "                              AND CdUf         = {2}", _
              snpResponsavel("cdLogradouro").Value, _
              snpResponsavel("cdMunicipio").Value, _
              snpResponsavel("cdUF").Value)

            ' If the query cannot be opened the sub returns at once, leaving glfdetalhe only
            ' partly filled and without the final accent removal.
            If Not supCreateRecordset(lstrMsg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daOpenForwardOnly, glbPlataforma, rsQuery) Then Exit Sub

            If rsQuery.EOF = False Then
               '17 8
               Mid$(glfdetalhe, 166, 8) = Format6(rsQuery("cdCep").Value, "00000000", 0, 0)
            Else
               ' When no street row matches, eight zeros are written rather than blanks.
               Mid$(glfdetalhe, 166, 8) = "00000000"
            End If
        End If

        '18 7
        Mid$(glfdetalhe, 174, 7) = Format6(snpResponsavel("cdUF").Value, "00", 0, 0) & Format6(snpResponsavel("cdMunicipio").Value, "00000", 0, 0)
        '19 30
        Mid$(glfdetalhe, 181, 30) = ProcuraMunicipio(snpResponsavel("cdPais").Value, _
                                                     snpResponsavel("cdUF").Value, _
                                                     snpResponsavel("cdMunicipio").Value)
        '20
        glbItemSelect = ProcuraUF(snpResponsavel("cdPais").Value, snpResponsavel("cdUF").Value)
        '21 2
        Mid$(glfdetalhe, 211, 2) = supRetiraRetorno()

        '22 2
        Mid$(glfdetalhe, 213, 2) = Mid$(snpResponsavel("NrDDDRespons").Value, 1, 2)

        lstrMsg = CStr(snpResponsavel("NrFoneRespons").Value)
        ' The phone digits are cleaned with LimpaDados mode 2 before being zero-padded.
        lstrMsg = Trim(LimpaDados(lstrMsg, 2))
        
        ' From base year 2010 the phone takes 9 digits (215-223), before that 8 (215-222). Each
        ' layout below therefore has two copies whose offsets differ by one, e.g. the submission
        ' flag at 224 versus 223.
        If Val(mskAnoBase.Text) >= 2010 Then
            '22 9
            Mid$(glfdetalhe, 215, 9) = Format6(Mid$(lstrMsg, 1, 9), "000000000", 0, 0)
        Else
            '22 8
            Mid$(glfdetalhe, 215, 8) = Format6(Mid$(lstrMsg, 1, 8), "00000000", 0, 0)
        End If

        If chkGenerico.Value = 1 Then
              If Val(mskAnoBase.Text) >= 2010 Then
              
                ' In the generic layout a first submission (optPrimeira) writes 1 and eight zero
                ' date digits. Otherwise it writes 2 and the mskdtRetificacao date as ddmmyyyy.
                If optPrimeira.Value = True Then
                  Mid$(glfdetalhe, 224, 1) = "1"
                  Mid$(glfdetalhe, 225, 8) = "00000000"
                Else
                  Mid$(glfdetalhe, 224, 1) = "2"
                  '24 8
                  Mid$(glfdetalhe, 225, 8) = Format6(mskdtRetificacao.Text, "ddmmyyyy", 0, 0)
                End If
                
                
                 '25 8
                Mid$(glfdetalhe, 233, 8) = Format6(mskDtGeracao.Text, "ddmmyyyy", 0, 0)
                 '26 45
                Mid$(glfdetalhe, 241, 45) = Mid$(snpResponsavel("dsEmailRespons").Value, 1, 45)
                '27 52
                Mid$(glfdetalhe, 286, 52) = Mid$(snpResponsavel("nmResponsavel").Value, 1, 52)
                ' 28 24
                Mid$(glfdetalhe, 341, 24) = Space(24)
                '29 11
                Mid$(glfdetalhe, 362, 11) = Format6(snpResponsavel("nrCPF").Value, "00000000000", 0, 0)
                ' The 12-digit CREA number is written only when the retification date box holds a
                ' valid date; otherwise twelve zeros are written. Val turns a blank CREA box into
                ' 0, which formats as twelve zeros.
                If IsDate6(mskdtRetificacao.Text) Then
                   Mid$(glfdetalhe, 373, 12) = Format6(Val(mskCREA.Text), "000000000000", 0, 0)
                Else
                   Mid$(glfdetalhe, 373, 12) = "000000000000"
                End If
                '30 8
                If IsDate6(snpResponsavel("DtNascimento").Value) Then
                   ' A valid DtNascimento goes out as ddmmyyyy. An invalid or empty one writes
                   ' zeros in the generic layout.
                   Mid$(glfdetalhe, 385, 8) = Format6(snpResponsavel("DtNascimento").Value, "ddmmyyyy", 0, 0)
                Else
                   Mid$(glfdetalhe, 385, 8) = "00000000"
                End If
                '31 36
                Mid$(glfdetalhe, 393, 36) = Space(36)
              Else
                If optPrimeira.Value = True Then
                  Mid$(glfdetalhe, 223, 1) = "1"
                  Mid$(glfdetalhe, 224, 8) = "00000000"
                Else
                  Mid$(glfdetalhe, 223, 1) = "2"
                  '24 8
                  Mid$(glfdetalhe, 224, 8) = Format6(mskdtRetificacao.Text, "ddmmyyyy", 0, 0)
                End If
                '25 8
                Mid$(glfdetalhe, 232, 8) = Format6(mskDtGeracao.Text, "ddmmyyyy", 0, 0)
                 '26 45
                Mid$(glfdetalhe, 240, 45) = Mid$(snpResponsavel("dsEmailRespons").Value, 1, 45)
                '27 52
                Mid$(glfdetalhe, 285, 52) = Mid$(snpResponsavel("nmResponsavel").Value, 1, 52)
                
                ' 28 .. deixar esses campos em branco
                  Mid$(glfdetalhe, 337, 3) = "G12"
                  ' Before 2010 the generic layout carries the literal G12 at 337-339, blanks up
                  ' to 356 and the literal 0428 at 357-360.
                  Mid$(glfdetalhe, 340, 17) = Space(17)
                '29 11
                Mid$(glfdetalhe, 357, 4) = "0428"
                
                ' The CPF here is 11 digits at 361-371, one position earlier than in the
                ' 2010-and-later copy.
                Mid$(glfdetalhe, 361, 11) = Format6(snpResponsavel("nrCPF").Value, "00000000000", 0, 0)
                If IsDate6(mskdtRetificacao.Text) Then
                   Mid$(glfdetalhe, 372, 12) = Format6(Val(mskCREA.Text), "000000000000", 0, 0)
                Else
                   Mid$(glfdetalhe, 372, 12) = "000000000000"
                End If
                '30 8
                If IsDate6(snpResponsavel("DtNascimento").Value) Then
                   Mid$(glfdetalhe, 384, 8) = Format6(snpResponsavel("DtNascimento").Value, "ddmmyyyy", 0, 0)
                Else
                   Mid$(glfdetalhe, 384, 8) = "00000000"
                End If
                '31 36
                Mid$(glfdetalhe, 392, 37) = Space(37)
              End If
        Else    'Relatorio Padrao
              ' The standard layout switches to the later offsets only for base years after 2011,
              ' not from 2010 as the generic one does. Its trailing blank fill writes 160 spaces
              ' at 393-552, since Mid$ clips the 192-space value to the stated length.
              If Val(mskAnoBase.Text) > 2011 Then
                
                ' The flag values are the reverse of the generic layout: a first submission writes
                ' 2, and a retification writes 1 followed by its date.
                If optPrimeira.Value = True Then
                  Mid$(glfdetalhe, 224, 1) = "2"
                  Mid$(glfdetalhe, 225, 8) = "00000000"
                Else
                  Mid$(glfdetalhe, 224, 1) = "1"
                  '24 8
                  Mid$(glfdetalhe, 225, 8) = Format6(mskdtRetificacao.Text, "ddmmyyyy", 0, 0)
                End If
                '25 8
                Mid$(glfdetalhe, 233, 8) = Format6(mskDtGeracao.Text, "ddmmyyyy", 0, 0)
                 '26 45
                Mid$(glfdetalhe, 241, 45) = Mid$(snpResponsavel("dsEmailRespons").Value, 1, 45)
                '27 52
                Mid$(glfdetalhe, 286, 52) = Mid$(snpResponsavel("nmResponsavel").Value, 1, 52)
                ' 28 24
                Mid$(glfdetalhe, 338, 24) = Space(24)
                '29 11
                Mid$(glfdetalhe, 362, 11) = Format6(snpResponsavel("nrCPF").Value, "00000000000", 0, 0)
                If IsDate6(mskdtRetificacao.Text) Then
                   Mid$(glfdetalhe, 373, 12) = Format6(Val(mskCREA.Text), "000000000000", 0, 0)
                Else
                   Mid$(glfdetalhe, 373, 12) = "000000000000"
                End If
                '30 8
                If IsDate6(snpResponsavel("DtNascimento").Value) Then
                   Mid$(glfdetalhe, 385, 8) = Format6(snpResponsavel("DtNascimento").Value, "ddmmyyyy", 0, 0)
                Else
                   '21097
                   If snpResponsavel("cdMatriculaResp").Value > 0 Then
                       ' Without a valid DtNascimento, the birth date is sought through the
                       ' responsible's employee record. A positive cdMatriculaResp with
                       ' sqContratoResp yields cdpessoa, and a missing or zero result leaves
                       ' glbCdPessoa at 0. The lookup runs a second time to take the value.
                       If Val(BuscaInformacaoDoFuncionario(snpResponsavel("cdMatriculaResp").Value, snpResponsavel("sqContratoResp").Value, "cdpessoa")) = 0 Then
                          glbCdPessoa = 0
                       Else
                          glbCdPessoa = BuscaInformacaoDoFuncionario(snpResponsavel("cdMatriculaResp").Value, snpResponsavel("sqContratoResp").Value, "cdpessoa")
                       End If
                   Else
                          glbCdPessoa = 0
                   End If

                   ' glbCdPessoa is shared state set just above. An empty result (no Pessoa row,
                   ' or a query that could not be opened) writes eight zeros.
                   cDataNascimento = BuscaInformacaoDaPessoa(glbCdPessoa, "dtnascimento")
                   If cDataNascimento = "" Then
                      Mid$(glfdetalhe, 385, 8) = "00000000"
                   Else
                      Mid$(glfdetalhe, 385, 8) = Format6(cDataNascimento, "ddmmyyyy", 0, 0)
                   End If
                End If
                '31 36
                Mid$(glfdetalhe, 393, 160) = Space(192)
                
              Else
                  If optPrimeira.Value = True Then
                     Mid$(glfdetalhe, 223, 1) = "2"
                     Mid$(glfdetalhe, 224, 8) = "00000000"
                  Else
                     Mid$(glfdetalhe, 223, 1) = "1"
                     '24 8
                     Mid$(glfdetalhe, 224, 8) = Format6(mskdtRetificacao.Text, "ddmmyyyy", 0, 0)
                  End If
                  '25 8
                  Mid$(glfdetalhe, 232, 8) = Format6(mskDtGeracao.Text, "ddmmyyyy", 0, 0)
                  '26 45
                  Mid$(glfdetalhe, 240, 45) = Mid$(snpResponsavel("dsEmailRespons").Value, 1, 45)
                  '27 52
                  Mid$(glfdetalhe, 285, 52) = Mid$(snpResponsavel("nmResponsavel").Value, 1, 52)
                  
                  ' 28 "Relatório de............"
                  Mid$(glfdetalhe, 337, 20) = Space(20)
                  ' The pre-2012 standard layout blanks 337-356 and writes the literal 0551 at
                  ' 357-360.
                  Mid$(glfdetalhe, 357, 4) = "0551"
                  
                  '29 11
                  Mid$(glfdetalhe, 361, 11) = Format6(snpResponsavel("nrCPF").Value, "00000000000", 0, 0)
                  If IsDate6(mskdtRetificacao.Text) Then
                     Mid$(glfdetalhe, 372, 12) = Format6(Val(mskCREA.Text), "000000000000", 0, 0)
                  Else
                     Mid$(glfdetalhe, 372, 12) = "000000000000"
                  End If
                  '30 8
                  If IsDate6(snpResponsavel("DtNascimento").Value) Then
                     Mid$(glfdetalhe, 384, 8) = Format6(snpResponsavel("DtNascimento").Value, "ddmmyyyy", 0, 0)
                  Else
                     ' Same fallback as the post-2011 branch, at offsets one lower. The trailing
                     ' blank fill of 392-551 sits inside this fallback, so it runs only when
                     ' DtNascimento is invalid; those positions already hold spaces from the
                     ' initial Space(584).
                     If snpResponsavel("cdMatriculaResp").Value > 0 Then
                         If Val(BuscaInformacaoDoFuncionario(snpResponsavel("cdMatriculaResp").Value, snpResponsavel("sqContratoResp").Value, "cdpessoa")) = 0 Then
                            glbCdPessoa = 0
                         Else
                            glbCdPessoa = BuscaInformacaoDoFuncionario(snpResponsavel("cdMatriculaResp").Value, snpResponsavel("sqContratoResp").Value, "cdpessoa")
                         End If
                     Else
                            glbCdPessoa = 0
                     End If
                     cDataNascimento = BuscaInformacaoDaPessoa(glbCdPessoa, "dtnascimento")
                     If cDataNascimento = "" Then
                        '29/10/2012
                        Mid$(glfdetalhe, 384, 8) = "00000000"
                     Else
                        '29/10/2012
                        Mid$(glfdetalhe, 384, 8) = Format6(cDataNascimento, "ddmmyyyy", 0, 0)
                     End If
                     '20097 '31 36
                     Mid$(glfdetalhe, 392, 160) = Space(193)
                  End If
              End If

        End If
        ' Accents are removed from the whole record last, which covers values copied raw such as
        ' the address, e-mail and the 52-character name.
        glfdetalhe = funTiraAcentuacao(glfdetalhe)

    Catch ex As Exception
        ' Any exception goes to supTrataErro and the sub ends, with glfdetalhe in whatever state
        ' it had reached.
        supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Reads one column of the Pessoa row with the given CdPessoa and returns it as text. It returns an
''' empty string when the query cannot be opened or finds no row. The column name is placed in the
''' SQL text and also used to read the field back, so it must be a plain column name of Pessoa.
''' </summary>
Public Function BuscaInformacaoDaPessoa(pPessoa As Double, PCampo As String) As String
   
   Dim cSQL As String = String.Format("SELECT {0} " & vbCrLf & _
          "                                   FROM Pessoa " & vbCrLf & _
          "                                  WHERE CdPessoa = {1}", PCampo, pPessoa)
          
   BuscaInformacaoDaPessoa = ""
   Dim rsQuery As DAORecordset = Nothing
   If (Not supCreateRecordset(cSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.daOpenForwardOnly, _
                         glbPlataforma, _
                         rsQuery)) = 0 Then
    
      ' Only the first row is read. The recordset is closed only inside this branch.
      If rsQuery.EOF = False Then
         BuscaInformacaoDaPessoa = rsQuery.Fields.Item(PCampo).Value
      End If
      rsQuery.Close()
   End If
          
End Function


''' <summary>
''' Reads one column of the Funcionario row for a registration and contract pair, appending an empty
''' string to the value. When no row is found or the query cannot be opened, the function result is
''' never assigned, so the caller receives Nothing rather than an empty string.
''' </summary>
Public Function BuscaInformacaoDoFuncionario(PMatricula As Integer, PContrato As Short, PCampo As String) As String

   Dim cSQL As String = String.Format("SELECT {0} " & vbCrLf & _
          "                                   FROM Funcionario " & vbCrLf & _
          "                                  WHERE CdMatricula = {1} " & vbCrLf & _
          "                                    AND SqContrato  = {2}", PCampo, PMatricula, PContrato)
          
   Dim rsQuery As DAORecordset = Nothing
   If (Not supCreateRecordset(cSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.daOpenForwardOnly, _
                         glbPlataforma, rsQuery)) = 0 Then

     If rsQuery.EOF = False Then
        BuscaInformacaoDoFuncionario = rsQuery.Fields.Item(PCampo).Value & ""
     End If
     rsQuery.Close()
  End If
End Function

End Class
