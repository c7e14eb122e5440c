' Imports an employee's address into the company database during a conversion run, one record per
' call. The method finds the person behind the current registration number, checks the country,
' state and municipality codes against their reference tables, and then either writes a free-text
' address row or stores a structured street reference on the person. Each check that fails writes
' one fixed-width line to the error file, adds one to glbTotalErrors and leaves the method. The
' method reads the class's loc-prefixed fields, which must already hold the current record.
' Queries called without a recordset argument leave their rows in glbSnapShot, so each lookup
' replaces the previous one.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
''
''Tabela de Conversão
''
Partial Public Class clrImportacaoConv
    Inherits SUControlador


#Region "Atributos"

  ''' <summary>
  ''' Output file number used by every FilePrintLine6 call in the method, so it must refer to an
  ''' open file before AlimentaTabelaEnderecoPessoa2 runs.
  ''' </summary>
  Dim locNumeroArquivoErro As Object



#End Region

#Region "Propriedades"

#End Region

#Region "Metodos"

  ''' <summary>
  ''' Validates and saves the address of the person linked to LoccdMatricula, reporting problems to
  ''' the error file rather than raising them to the caller.
  ''' </summary>
  Private Sub AlimentaTabelaEnderecoPessoa2()

    Dim rdoPessoa As DAORecordset

    ' Any runtime error jumps to TrataErro, which logs it and leaves, so one bad record does not
    ' end the whole import.
    On Error GoTo TrataErro
    Dim loccdpessoa As Double

    loccdpessoa = 0

    ' Joins Funcionario to Pessoa through cdPessoa. The registration number is concatenated
    ' without quotes, so it must be numeric.
    glbSQL = "Select Pessoa.* from Funcionario,Pessoa "
    glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula

    ' The contract filter is added only for positive values. With zero, any contract matches and
    ' the first row returned is used.
    If locSqcontrato > 0 Then
      glbSQL = glbSQL & " and   sqContrato  =" & locSqcontrato
    End If

    glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"

    ' Passing rdoPessoa keeps the person row apart from glbSnapShot, which the later lookups
    ' overwrite.
    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoPessoa) Then
      If rdoPessoa.EOF Then
        locdsErro = "Matrícula não Cadastrada "
        locNrErro.Value = "0"
        ' The record counter gets thousands separators and is then right-aligned in a 14-character
        ' field. For example, 1234 becomes "1,234" preceded by nine spaces.
        locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "##,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
        glbItemSelect = "EnderecoPessoa"
        ' Pads the item name to 30 characters plus one space. "EnderecoPessoa" has 14 characters,
        ' so 16 spaces and then 1 more follow it, giving a 31-character column.
        glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
        ' Line layout: record number, 6 spaces, item column, 6 spaces, error number "0" for
        ' validation failures, 5 spaces, message.
        Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) &
                         glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
        glbTotalErros = glbTotalErros + 1
        rdoPessoa.Close()

        Exit Sub
      End If

      loccdpessoa = rdoPessoa!cdPessoa.Value

      ' The country is checked only when a code was given. The code goes into the SQL unquoted.
      If Trim(loccdPais) <> "" Then
        glbSQL = "Select * from Pais"
        glbSQL = glbSQL & " where cdPais = " & loccdPais
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
          If glbSnapShot.EOF Then
            locdsErro = "Pais não Cadastrada "
            locNrErro.Value = "0"
            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "##,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            glbItemSelect = "EnderecoPessoa"
            glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
            Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) &
                             glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
            glbTotalErros = glbTotalErros + 1
            glbSnapShot.Close()
            Exit Sub
          End If
        Else
          ' A failed query, as opposed to an empty result, is handled like a runtime error.
          GoTo TrataErro
        End If
      End If

      ' Reset so that a state code from the previous record cannot carry over when this record has
      ' none.
      loccdUf = 0
      If Trim(LocUf) <> "" Then
        glbSQL = "Select * from UnidadeFederacao"
        ' A numeric value is used as the state code. Any other value is treated as the
        ' abbreviation, upper-cased and quoted with its inner quotes doubled, so "sp" becomes sgUf
        ' = "SP".
        If VB6Methods.IsNumeric6(LocUf) = True Then
          glbSQL = glbSQL & " where cdUf = " & Val(LocUf)
          loccdUf = LocUf
        Else
          glbSQL = glbSQL & " where sgUf = " & Chr(34) & supDuplicaAspas(Trim(UCase(LocUf))) & Chr(34)
        End If
        ' When a country is known, the state must belong to that country.
        If Trim(loccdPais) > 0 Then
          glbSQL = glbSQL & " and cdPais = " & loccdPais
        End If

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
          If glbSnapShot.EOF Then
            locdsErro = "UF não Cadastrada "
            locNrErro.Value = "0"
            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            glbItemSelect = "EnderecoPessoa"
            glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
            Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) &
                             glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
            glbTotalErros = glbTotalErros + 1
            glbSnapShot.Close()
            Exit Sub
          Else
            ' Takes the code from the table so that the street queries below get a number even
            ' when an abbreviation was supplied.
            loccdUf = glbSnapShot!cdUF.Value
          End If
        Else
          GoTo TrataErro
        End If
      End If

      ' The municipality is checked within the country when the country is known. Only its
      ' existence matters, and no value is kept from the row.
      If Trim(loccdMunicipio) <> "" Then
        glbSQL = "Select * from Municipio"
        glbSQL = glbSQL & " where cdMunicipio = " & loccdMunicipio
        If Trim(loccdPais) <> "" Then
          glbSQL = glbSQL & " and cdPais = " & loccdPais
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = False Then
          GoTo TrataErro
        Else
          If glbSnapShot.EOF Then
            locdsErro = "Cidade não Cadastrada "
            locNrErro.Value = "0"
            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            glbItemSelect = "EnderecoPessoa"
            glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
            Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) &
                             glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
            glbTotalErros = glbTotalErros + 1
            glbSnapShot.Close()
            Exit Sub
          End If
        End If

      End If

      ' A street code selects the structured address path, which needs both a CEP and a segment
      ' number before any street query runs.
      If LocCdLogradouro > 0 Then

        If locCdCEP = 0 Then
          locdsErro = "CEP não informado "
          locNrErro.Value = "0"
          locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
          glbItemSelect = "EnderecoPessoa"
          glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
          Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) &
                             glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
          glbTotalErros = glbTotalErros + 1
          glbSnapShot.Close()
          Exit Sub
        End If

        If LocNrSegmento = 0 Then
          locdsErro = "Nr Segmento Logradouro não informado "
          locNrErro.Value = "0"
          locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
          glbItemSelect = "EnderecoPessoa"
          glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
          Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) &
                            glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
          glbTotalErros = glbTotalErros + 1
          glbSnapShot.Close()
          Exit Sub
        End If


        ' First confirms that the street exists in this country, state and municipality without
        ' filtering by CEP or segment, so a missing street is reported as such rather than as a
        ' CEP or segment error.
        glbSQL = "SELECT * FROM PosicaoLogradouro" & " where CdPais = " & loccdPais &
        " and cdUf = " & loccdUf & " and cdMunicipio = " & loccdMunicipio & " and CdLogradouro = " & LocCdLogradouro
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = False Then
          Exit Sub
        Else

          If glbSnapShot.EOF Then
            locdsErro = "Logradouro não cadastrado "
            locNrErro.Value = "0"
            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            glbItemSelect = "EnderecoPessoa"
            glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
            Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) &
                             glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
            glbTotalErros = glbTotalErros + 1
            glbSnapShot.Close()
            Exit Sub
          End If
        End If

        ' Then checks that the given CEP belongs to that street.
        If locCdCEP > 0 Then

          glbSQL = "SELECT * FROM PosicaoLogradouro" & " where CdPais = " & loccdPais &
            " and cdUf = " & loccdUf & " and cdMunicipio = " & loccdMunicipio & " and CdLogradouro = " & LocCdLogradouro &
             " and cdCep = " & locCdCEP

          If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = False Then
            Exit Sub
          Else

            If glbSnapShot.EOF Then
              locdsErro = "CEP não cadastrado "
              locNrErro.Value = "0"
              locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
              glbItemSelect = "EnderecoPessoa"
              glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
              Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) &
                              glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
              glbTotalErros = glbTotalErros + 1
              glbSnapShot.Close()
              Exit Sub
            End If
          End If

        End If

        ' The segment row is the one finally used. It fills in the district and the CEP only when
        ' the record left them at zero.
        glbSQL = "SELECT * FROM PosicaoLogradouro" & " where CdPais = " & loccdPais &
          " and cdUf = " & loccdUf & " and cdMunicipio = " & loccdMunicipio & " and CdLogradouro = " & LocCdLogradouro &
           " and nrSegmento = " & LocNrSegmento

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = False Then
          Exit Sub
        Else

          If Not glbSnapShot.EOF Then
            If loccdBairro = 0 Then
              loccdBairro = glbSnapShot!cdBairro.Value
            End If
            If locCdCEP = 0 Then
              locCdCEP = glbSnapShot!cdCep.Value
            End If
          Else
            locdsErro = "Nr Segmento Logradouro não cadastrado "
            locNrErro.Value = "0"
            locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
            glbItemSelect = "EnderecoPessoa"
            glbSQL = glbItemSelect & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
            Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) &
                              glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
            glbTotalErros = glbTotalErros + 1
            glbSnapShot.Close()
            Exit Sub
          End If
        End If
      End If

      ' Without a street code, the address is kept as free text in EnderecoPessoa, with at most
      ' one row handled per person.
      If LocCdLogradouro = 0 Then

        glbSQL = "Select * from EnderecoPessoa "
        glbSQL = glbSQL & " where cdPessoa = " & loccdpessoa
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = False Then
          GoTo TrataErro
        End If
        If glbSnapShot.EOF Then
          glbSnapShot.Close()
          ' New row: the district is stored as 0 when it is not positive, and the CEP is stored as
          ' given.
          glbSQL = "INSERT into EnderecoPessoa (CdPessoa,dsEndereco,cdCEP,cdBairro) values("
          glbSQL = glbSQL & loccdpessoa & ", "
          glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Trim(locdsEndereco)) & Chr(34) & ", "
          glbSQL = glbSQL & locCdCEP & ", "
          If loccdBairro > 0 Then
            glbSQL = glbSQL & loccdBairro & ")"
          Else
            glbSQL = glbSQL & "0) "
          End If
          If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = False Then
            GoTo TrataErro
          End If
        Else

          glbSnapShot.Close()
          ' On update, the district and CEP are overwritten only when positive. A record with CEP
          ' 0 therefore keeps the stored CEP and changes only the text.
          glbSQL = "UPDATE EnderecoPessoa SET "
          glbSQL = glbSQL & " dsEndereco = " & Chr(34) & supDuplicaAspas(Trim(locdsEndereco)) & Chr(34)
          If loccdBairro > 0 Then
            glbSQL = glbSQL & ", cdBairro = " & loccdBairro
          End If
          If locCdCEP > 0 Then
            glbSQL = glbSQL & ", CdCEP = " & locCdCEP
          End If
          glbSQL = glbSQL & " WHERE CdPessoa = " & loccdpessoa

          If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = False Then
            GoTo TrataErro
          End If
        End If


        ' Clears any structured street on the person so that only the free-text form remains.
        glbSQL = "UPDATE Pessoa SET "
        glbSQL = glbSQL & " cdLogradouro = 0,"
        glbSQL = glbSQL & " nrSegmento = 0"
        glbSQL = glbSQL & " WHERE CdPessoa = " & loccdpessoa
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = False Then
          GoTo TrataErro
        End If

      Else
        ' Structured path: the street, segment and any known municipality, state and country are
        ' written on Pessoa itself.
        glbSQL = "UPDATE Pessoa SET "
        glbSQL = glbSQL & " cdLogradouro = " & LocCdLogradouro
        glbSQL = glbSQL & ", nrSegmento = " & LocNrSegmento

        If Trim(loccdMunicipio) <> "" Then
          glbSQL = glbSQL & ", cdMunicipio =" & loccdMunicipio
        End If
        If Trim(LocUf) <> "" Then
          ' Uses loccdUf, the numeric code resolved above, rather than the raw LocUf text.
          glbSQL = glbSQL & ", cdUF =" & loccdUf
        End If
        If loccdPais > 0 Then
          glbSQL = glbSQL & ", cdPais =" & loccdPais
        End If

        glbSQL = glbSQL & " WHERE CdPessoa = " & loccdpessoa
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = False Then
          GoTo TrataErro
        End If


        ' Removes the free-text row so the person does not keep two conflicting addresses.
        glbSQL = "DELETE from EnderecoPessoa "
        glbSQL = glbSQL & " WHERE CdPessoa = " & loccdpessoa
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = False Then
          GoTo TrataErro
        End If

      End If

      rdoPessoa.Close()
      Exit Sub
    End If
' Runtime errors are logged with a blank item column. Space(30) plus Space(7) gives the same 37
' characters as the 31-character item column plus its 6 spaces, so the error number and message
' line up with the validation lines.
TrataErro:
    locNrRegistro.Value = VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
    locNrErro.Value = VB6Methods.Str6(Err.Number)
    ' The error message is translated before being written, and the Err number goes in the number
    ' column instead of "0".
    locdsErro = supRetornaErroTraduzido(Err, True)
    Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) &
                     Space(30) & Space(7) & locNrErro.Value & Space(5) & locdsErro)
    glbTotalErros = glbTotalErros + 1
    Exit Sub


  End Sub
#End Region

End Class
