' Formats one field of a pay-slip layout and writes it into the shared print line
' locLinhaImpressao, at a start position taken from the field's column. The routine reads the
' field definition from regPosicaoCampo and branches first on tpCampo ("N" or anything else), then
' on nrCampoBoletim. Values come from the class-level recordsets snpSelecao, snpEmpresa,
' snpEnderecoFilial and snpLogradouroFilial, from values the class has already prepared (address,
' dates, messages, counters), or from queries run through supCreateRecordset into glbSnapShot,
' snpWork or snpWork1. The caller must set regPosicaoCampo and locLinhaImpressao before each call.
' Some branches change regPosicaoCampo: vlTamanhoCampo is restored afterwards, but
' dsIdentificacaoCampo is not.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Partial Public Class clrImprimeContracheque
  Inherits SULibrary.SUControlador

  '******************************************************************************************
  'Tratamento de campos informados no modelo do boletim, posição padrão 120 colunas
  '******************************************************************************************
  Private Sub FrenteVersoTrataCampo()

    ' Declared as Object because it holds either the field's fixed verba code or whatever
    ' FrenteVersoVerificaVerbaEspecifica returns, and it is later formatted or passed through
    ' Str6.
    Dim locItemVerba As Object
    Dim locItemArray As String
    Dim locNmPadrao As String

    ' Used first to count dots in a salary mask, then reused as a character index and as a part
    ' counter in the same branch.
    Dim locIndice As Short
    Dim LocLinha As Short
    Dim locRsmlinha As String
    Dim locMascaraSemTratamento As String
    Dim locMascaraDesejada As String
    ' Builds the salary-range text, with each piece followed by "\". The final write removes the
    ' last "\".
    Dim locFaixaSalarialPadrao As String

    ' Any runtime error jumps to trata_erroFrente. That handler either retries the statement,
    ' gives up on the form, or reports the field and continues.
    On Error GoTo trata_erroFrente
    'Rotina para tratar as váriaveis para a impressão,
    'mensagem priméria para a coluna 77 e segunda para a coluna 115
    locInicioCampo = (regPosicaoCampo.nrColuna \ 120) + 1
    'Inicializa a variavel auxiliar com espaço em branco para limpar a linha, com a quantidade de espaço do campo
    locLinhaAux = String6(regPosicaoCampo.vlTamanhoCampo, " ")
    ' Field 66 joins Local with Funcionario for the current matricula and contract. It prints
    ' either the location description or the masked location code.
    If regPosicaoCampo.nrCampoBoletim = 66 Then
      glbSQL = "SELECT Local.* FROM Funcionario, Local "
      'De monta o comando de SQL que deve ser executado para buscar os valores
      glbSQL = glbSQL & " WHERE cdMatricula =" & snpSelecao("cdMatricula").Value
      ' Both keys come from the current snpSelecao row and are joined into the SQL as bare
      ' numbers.
      glbSQL = glbSQL & " AND sqContrato =" & snpSelecao("sqContrato").Value
      glbSQL = glbSQL & " AND Local.cdLocal = Funcionario.cdLocal"
      ' On success the rows are in glbSnapShot, which other branches also use. It is closed before
      ' leaving so that the next query can reuse it.
      If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = SU_OK Then
        If Not glbSnapShot.EOF Then
          'Se o boletim deve trazer a descrição, então busca a descrição da Locação
          If regPosicaoCampo.inImprimeDescricao = -1 Then
            ' -1 is the VB value of True. The Mid statement replaces no more characters than the
            ' blank locLinhaAux holds, so a longer description is cut to the field width.
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = glbSnapShot("dsLocal").Value
          Else
            'Se não deve imprimir a descrição, então busca o codigo da locação
            locLinhaAux = Format6(glbSnapShot("cdlocal").Value, regPosicaoCampo.inMascaraCampo)
            ' locLinhaAux has been replaced by the formatted code, so the write length here is the
            ' length of the formatted text, not the field width.
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
          End If
        End If
        'Fecha o RecordSet que esta aberto para pesquisa
        glbSnapShot.Close()
        ' The early exit only happens when the query succeeds. If supCreateRecordset fails,
        ' control falls through to the checks below.
        Exit Sub
      End If
    End If
    ' Fields 212 and 213 are renamed so that the generic column lookups further down read these
    ' columns of snpSelecao. The new name stays in regPosicaoCampo after this call.
    If regPosicaoCampo.nrCampoBoletim = 212 Then
      regPosicaoCampo.dsIdentificacaoCampo = "LogradouroFilial"
    End If

    If regPosicaoCampo.nrCampoBoletim = 213 Then
      regPosicaoCampo.dsIdentificacaoCampo = "SegmentoFilial"
    End If
    ' This branch covers the branch-office postal code (225), street (238) and state
    ' (identification SGESTADOFILIAL). The LogradouroFilial column picks the source: 0 uses
    ' snpEnderecoFilial, and any other value uses snpLogradouroFilial.
    If regPosicaoCampo.nrCampoBoletim = 238 Or regPosicaoCampo.nrCampoBoletim = 225 Or UCase(regPosicaoCampo.dsIdentificacaoCampo) = "SGESTADOFILIAL" Then
      If snpSelecao("LogradouroFilial").Value = 0 Then
        If snpEnderecoFilial.RecordCount > 0 Then
          ' These recordsets are reused for every field, so the scan is rewound to the first row
          ' each time.
          snpEnderecoFilial.MoveFirst()
          Do While Not snpEnderecoFilial.EOF
            ' Every row is scanned. If more than one row has the employee's cdFilial, each match
            ' overwrites the same span, so the last match is what prints.
            If snpEnderecoFilial("cdFilial").Value = snpSelecao("cdFilial").Value Then
              If regPosicaoCampo.nrCampoBoletim = 225 Then
                Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = snpEnderecoFilial("cdCep").Value
              ElseIf regPosicaoCampo.nrCampoBoletim = 238 Then
                Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = snpEnderecoFilial("DsEndereco").Value
              Else
                Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = snpEnderecoFilial("sgUF").Value
              End If
            End If
            snpEnderecoFilial.MoveNext()
          Loop
        End If
        ' The routine leaves here even when no row matched. In that case the span keeps whatever
        ' the print line already held.
        Exit Sub
      Else
        If snpLogradouroFilial.recordcount > 0 Then

          snpLogradouroFilial.MoveFirst()
          Do While Not snpLogradouroFilial.EOF
            If snpLogradouroFilial("cdFilial").Value = snpSelecao("cdFilial").Value Then
              If regPosicaoCampo.nrCampoBoletim = 225 Then
                Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = snpLogradouroFilial("cdCep").Value
              ElseIf regPosicaoCampo.nrCampoBoletim = 238 Then
                ' Street type and street name are joined with one space, then cut to the field
                ' width.
                Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = snpLogradouroFilial("NmTipoLogradouro").Value & " " & snpLogradouroFilial("NmLogradouro").Value
              Else
                Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = snpLogradouroFilial("sgUF").Value
              End If
            End If
            snpLogradouroFilial.MoveNext()
          Loop
        End If
        Exit Sub
      End If
    End If
    ' Fields typed "N" are handled in this first branch. Every other type, including fixed text
    ' and computed fields, goes to the Else branch below.
    If regPosicaoCampo.tpCampo = "N" Then
      'Município
      If regPosicaoCampo.nrCampoBoletim = 113 Then
        ' Município and CEP print values the class prepared earlier, cut to the field width.
        Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = LocnmMunicipio
        'cep
      ElseIf regPosicaoCampo.nrCampoBoletim = 116 Then
        Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = LocCep
      ElseIf regPosicaoCampo.nrCampoBoletim = 1014 Then
        'Categorias
        'Rotina para abrir o recordset
        'De monta o comando de SQL que deve ser executado para buscar os valores
        glbSQL = "SELECT IndicadorFuncionalSequencia.* FROM IndicadorFuncionalSequencia," & locTabelaIndicador
        ' The indicator table named in locTabelaIndicador is joined to IndicadorFuncionalSequencia
        ' by nrSequencia. The indicator code is taken from cdVerbaEspecifica and applied to both
        ' tables.
        glbSQL = glbSQL & "  WHERE cdMatricula =" & snpSelecao("cdMatricula").Value
        glbSQL = glbSQL & "  AND sqContrato =" & snpSelecao("sqContrato").Value
        glbSQL = glbSQL & "  AND " & locTabelaIndicador & ".cdIndicador =" & regPosicaoCampo.cdVerbaEspecifica
        glbSQL = glbSQL & "  AND " & locTabelaIndicador & ".nrSequencia = IndicadorFuncionalSequencia.nrSequencia"
        glbSQL = glbSQL & "  AND  IndicadorFuncionalSequencia.cdIndicador =" & regPosicaoCampo.cdVerbaEspecifica
        ' The result is tested as a truth value here, and glbSnapShot is closed below whichever
        ' way the test goes.
        If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then
          If Not glbSnapShot.EOF Then
            ' The description flag chooses between printing the sequence text (dsSequencia) and
            ' the sequence number (nrSequencia).
            If regPosicaoCampo.inImprimeDescricao = True Then
              Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = glbSnapShot("dsSequencia").Value
            Else
              Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = glbSnapShot("nrSequencia").Value
            End If
          End If
        End If
        'Fecha o RecordSet que esta aberto para pesquisa
        glbSnapShot.Close()

      Else
        ' The description path runs only when the layout asks for a description and also names a
        ' foreign key. Otherwise the raw or formatted value is printed by the branches that
        ' follow.
        If regPosicaoCampo.inImprimeDescricao = -1 And regPosicaoCampo.nrChaveEstrangeira <> 0 Then
          If regPosicaoCampo.cdVerbaEspecifica <> 0 Then
            locItemVerba = regPosicaoCampo.cdVerbaEspecifica
            'Verifica qual descrição a ser retornada de acordo com a chave estrangeira
            locRetorno = FrenteVersoVerificaChaveEstrangeira(locItemVerba)
            ' A single space returned by FrenteVersoVerificaChaveEstrangeira means no description
            ' was found. In that case the verba code itself is printed, cut to vlTamanhoCampo.
            Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = IIf(locRetorno <> " ", locRetorno, locItemVerba)
          Else
            ' This Mid/InStr expression removes an optional "Table." prefix. For
            ' "Funcionario.cdCargo" the dot is at position 12, so the column read is "cdCargo". A
            ' name without a dot is used whole. A Null column sends an empty string to the lookup.
            If IsNull(snpSelecao(Mid(regPosicaoCampo.dsIdentificacaoCampo, IIf(InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") <= 0, 1, InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") + 1))).Value) Then
              locConteudoCampo = ""
              Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = FrenteVersoVerificaChaveEstrangeira(locConteudoCampo)
            ElseIf regPosicaoCampo.nrCampoBoletim = 1001 Then
              ' The function description needs both cdCargo and cdFuncaoCargo. When the function
              ' code is blank, a single space is written instead.
              If Not IsNullOrSpace(snpSelecao("cdFuncaoCargo").Value) Then
                locRetorno = BuscaDescricaoFuncao(snpSelecao("cdCargo").Value, snpSelecao("cdFuncaoCargo").Value)
              Else
                locRetorno = " "
              End If
              Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = locRetorno
            ElseIf regPosicaoCampo.nrCampoBoletim = 67 Then
              ' Field 67 gets the cargo from funRetornaCargo for the matricula, the contract and
              ' LocDtInicio formatted as MM/DD/YYYY. It then tries the description lookup and
              ' falls back to the cargo value.
              locConteudoCampo = funRetornaCargo(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value, Format6(LocDtInicio, "MM/DD/YYYY"))
              locRetorno = FrenteVersoVerificaChaveEstrangeira(locConteudoCampo)
              Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = IIf(locRetorno <> " ", locRetorno, locConteudoCampo)
            Else
              ' The column is read from snpEmpresa when the layout names the Empresa table, and
              ' from the employee selection otherwise.
              If regPosicaoCampo.nmTabela = "Empresa" Then
                locConteudoCampo = snpEmpresa(Mid(regPosicaoCampo.dsIdentificacaoCampo, IIf(InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") <= 0, 1, InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") + 1))).Value
              Else
                locConteudoCampo = snpSelecao(Mid(regPosicaoCampo.dsIdentificacaoCampo, IIf(InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") <= 0, 1, InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") + 1))).Value
              End If

              ' The rename to nrSegmento happens after the value has been read, so only steps that
              ' run after this point see the new name.
              If regPosicaoCampo.nrCampoBoletim = 213 Then
                regPosicaoCampo.dsIdentificacaoCampo = "nrSegmento"
              End If

              locRetorno = FrenteVersoVerificaChaveEstrangeira(locConteudoCampo)
              ' Field 120 is written only when FrenteVersoImprimeTipoVerba returns True. Otherwise
              ' its span is left as it was.
              If regPosicaoCampo.nrCampoBoletim = 120 Then
                If FrenteVersoImprimeTipoVerba Then
                  Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = IIf(locRetorno <> " ", locRetorno, locConteudoCampo)
                End If
              Else
                Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = IIf(locRetorno <> " ", locRetorno, locConteudoCampo)
              End If
            End If
          End If
        ElseIf regPosicaoCampo.nrCampoBoletim = 122 Or regPosicaoCampo.nrCampoBoletim = 124 Or regPosicaoCampo.nrCampoBoletim = 126 Or regPosicaoCampo.nrCampoBoletim = 194 Or regPosicaoCampo.nrCampoBoletim = 211 Then
          ' When a verba is fixed in the layout, its value is right-aligned inside the field. When
          ' none is fixed, printing is handed to FrenteVersoTrataRepeticoes.
          If regPosicaoCampo.cdVerbaEspecifica <> 0 Then
            locItemVerba = FrenteVersoVerificaVerbaEspecifica
            ' Right-alignment example: width 10 and a formatted value of 8 characters give 2
            ' leading spaces and then the value.
            If (regPosicaoCampo.vlTamanhoCampo - Len6(locItemVerba)) > 0 Then
              ' glbParametro temporarily stores the configured width. The width is widened when
              ' the formatted text is longer, so that String6 never gets a negative count. It is
              ' restored at the next step, so the layout keeps its own size.
              glbParametro = regPosicaoCampo.vlTamanhoCampo
              If regPosicaoCampo.vlTamanhoCampo < Len6(Format6(locItemVerba, regPosicaoCampo.inMascaraCampo)) Then
                regPosicaoCampo.vlTamanhoCampo = Len6(Format6(locItemVerba, regPosicaoCampo.inMascaraCampo))
              End If
              locLinhaAux = String6(regPosicaoCampo.vlTamanhoCampo - Len6(Format6(locItemVerba, regPosicaoCampo.inMascaraCampo)), " ") & Format6(locItemVerba, regPosicaoCampo.inMascaraCampo)
              regPosicaoCampo.vlTamanhoCampo = glbParametro
              ' The whole padded string is written at its own length. A widened value can
              ' therefore run past the configured field span.
              Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
            Else
              locLinhaAux = Format6(FrenteVersoVerificaVerbaEspecifica, regPosicaoCampo.inMascaraCampo)
              Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
            End If
          Else
            If FrenteVersoImprimeTipoVerba Then
              ' FrenteVersoTrataRepeticoes does the printing for this case. Nothing is written
              ' here.
              FrenteVersoTrataRepeticoes()
            End If
          End If
          'Código da verba. Em branco exceto para verbas enviadas para o módolo IRleão
        ElseIf regPosicaoCampo.nrCampoBoletim = 120 Then
          If regPosicaoCampo.cdVerbaEspecifica <> 0 Then
            ' The fixed verba code is printed as four digits. For example, 7 becomes "0007".
            Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = Format6(regPosicaoCampo.cdVerbaEspecifica, "0000")
          Else
            If FrenteVersoImprimeTipoVerba Then
              FrenteVersoTrataRepeticoes()
            End If
          End If
        ElseIf regPosicaoCampo.nrCampoBoletim = 68 Or regPosicaoCampo.nrCampoBoletim = 69 Then
          ' Fields 68 and 69 take their whole text from LeituraCargoSalarioFaixa for that field
          ' number, and it is written at its own length.
          locLinhaAux = LeituraCargoSalarioFaixa(regPosicaoCampo.nrCampoBoletim)

          Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
          'Cargo
        ElseIf regPosicaoCampo.nrCampoBoletim = 67 Then
          locConteudoCampo = funRetornaCargo(snpSelecao("cdMatricula").Value, snpSelecao("sqContrato").Value, Format6(LocDtInicio, "MM/DD/YYYY"))
          ' When funRetornaCargo yields "0" or a blank, the cargo falls back to the selection
          ' column named in the layout, formatted with the field mask.
          If Trim(locConteudoCampo) = "0" Or Trim(locConteudoCampo) = "" Then
            locLinhaAux = Format6(snpSelecao(Mid(regPosicaoCampo.dsIdentificacaoCampo, IIf(InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") <= 0, 1, InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") + 1))).Value, regPosicaoCampo.inMascaraCampo)
          Else
            locLinhaAux = Format6(locConteudoCampo, regPosicaoCampo.inMascaraCampo)
          End If
          Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
        ElseIf regPosicaoCampo.nmTabela = "Empresa" Then
          ' The "Table." prefix is removed only when a dot is present. The column is read from
          ' snpEmpresa and formatted with the field mask.
          If InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") > 0 Then
            locLinhaAux = Format6(snpEmpresa(Mid(regPosicaoCampo.dsIdentificacaoCampo, InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") + 1)).Value, regPosicaoCampo.inMascaraCampo)
          Else
            locLinhaAux = Format6(snpEmpresa(regPosicaoCampo.dsIdentificacaoCampo).Value, regPosicaoCampo.inMascaraCampo)
          End If
          Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
        Else
          ' Default numeric case: the selection column is formatted with the mask and written at
          ' the formatted length, not capped at vlTamanhoCampo.
          locLinhaAux = Format6(snpSelecao(Mid(regPosicaoCampo.dsIdentificacaoCampo, IIf(InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") <= 0, 1, InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") + 1))).Value, regPosicaoCampo.inMascaraCampo)
          Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
        End If
      End If
      'Final do campo Numerico

    Else
      If regPosicaoCampo.nrCampoBoletim = 9999 Then
        ' Field 9999 prints the literal text stored in the layout record, cut to the field width.
        Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = regPosicaoCampo.dsConteudoInformado
      ElseIf regPosicaoCampo.nrCampoBoletim = 9009 Then
        'Imprime a provisão de Férias do mês vigente
        locLinhaAux = String6(regPosicaoCampo.vlTamanhoCampo - Len6(Format6(LocProvVant, regPosicaoCampo.inMascaraCampo)), " ") & Format6(LocProvVant, regPosicaoCampo.inMascaraCampo)
        ' LocProvVant is right-aligned in the same way as above. For example, width 12 and a
        ' formatted value of 9 characters give 3 leading spaces.
        Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
      ElseIf regPosicaoCampo.nrCampoBoletim = 9006 Then
        locLinhaAux = String6(regPosicaoCampo.vlTamanhoCampo - Len6(Format6(locnrSequencia, regPosicaoCampo.inMascaraCampo)), " ") & Format6(locnrSequencia, regPosicaoCampo.inMascaraCampo)
        ' The running sequence number is right-aligned, and the write is capped at the configured
        ' width.
        Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = locLinhaAux
      ElseIf regPosicaoCampo.nrCampoBoletim = 9007 Then
        'Imprime o Campo Recuo, posição RT 102-K palavras
        Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = Space(regPosicaoCampo.vlTamanhoCampo)
      ElseIf regPosicaoCampo.nrCampoBoletim = 9031 Then
        'Imprime o número de ordenação dentro de cada Lotação
        locLinhaAux = String6(regPosicaoCampo.vlTamanhoCampo - Len6(Format6(locnrSequenciaPorLotacao, regPosicaoCampo.inMascaraCampo)), " ") & Format6(locnrSequenciaPorLotacao, regPosicaoCampo.inMascaraCampo)
        ' The per-lotação counter is right-aligned with the same padding rule as the sequence
        ' number.
        Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = locLinhaAux
      ElseIf regPosicaoCampo.nrCampoBoletim = 9028 Then
        ' Fields 9028, 9029 and 9030 each pass a different fixed code to
        ' FunRetornaNumeroDependentesIRRF. The result is written capped at the field width.
        locRsmlinha = FunRetornaNumeroDependentesIRRF(1158)
        Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = locRsmlinha

      ElseIf regPosicaoCampo.nrCampoBoletim = 9029 Then
        locRsmlinha = FunRetornaNumeroDependentesIRRF(1004)
        Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = locRsmlinha

      ElseIf regPosicaoCampo.nrCampoBoletim = 9030 Then
        locRsmlinha = FunRetornaNumeroDependentesIRRF(1166)
        Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = locRsmlinha

      ElseIf regPosicaoCampo.nrCampoBoletim = 70 Or regPosicaoCampo.nrCampoBoletim = 1024 Then
        'Retorna os níveis de Faixa Salarial, posição RT 102- AK

        glbItemSelect = regPosicaoCampo.dsNiveisFaixaSalarial
        'Inicializa o vetor
        ReDim LocArrayFaixa(0)
        'Zera a variavel da mascara com os niveis, ela será carregada a cada volta na rotina
        locFaixaSalarialPadrao = ""
        'Contador de apontador "."
        locIndice = 0

        ' Monta as verbas para serem trabalhadas
        glbSQL = "SELECT SalarioFaixa.*, dsMascara FROM SalarioFaixa,SalarioEstrutura"
        '***************************************************************************************
        '*** Buscar o código da estrutura salarial do funcionario
        '***************************************************************************************
        glbSQL = glbSQL & " WHERE SalarioFaixa.cdEstruturaSalarial =" & snpSelecao("cdEstruturaSalarial").Value
        ' The employee's salary structure, group and range sequence select one SalarioFaixa row.
        ' The join with SalarioEstrutura brings in that structure's dsMascara. The rows go into
        ' snpWork, so glbSnapShot stays free for the per-level lookups made inside the loop.
        glbSQL = glbSQL & "   AND SalarioFaixa.cdGrupoFaixaSalarial = " & snpSelecao("cdGrupoFaixaSalarial").Value
        glbSQL = glbSQL & "   AND SalarioFaixa.nrSequenciaFaixa =" & snpSelecao("nrSequenciaFaixa").Value

        glbSQL = glbSQL & "   AND SalarioEstrutura.cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial"
        If (supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , , snpWork) = SU_OK) Then
          ' Transforma o resultado da pesquisa em um recordset de fechamento somente leitura
          If Not snpWork.EOF Then
            'retorna a Mascara do Precificador

            If Trim(glbItemSelect & "") <> "" Then
              ' The employee's range code with the structure mask applied. The level prefixes
              ' below are cut from this text.
              locMascaraSemTratamento = supEditaMascara(snpWork("cdFaixaSalarial").Value, snpWork("dsMascara").Value)
              ' Each pass takes three items from glbItemSelect through supRetiraRetorno: a
              ' structure code, a level number and a print flag. The loop relies on those calls
              ' using up glbItemSelect, and it ends when glbItemSelect is empty.
              Do While True
                ' The array grows by one entry for each triple. Entry 0, left by the earlier
                ' ReDim, is never filled.
                ReDim Preserve LocArrayFaixa(UBound(LocArrayFaixa) + 1)
                LocArrayFaixa(UBound(LocArrayFaixa)).campo1 = supRetiraRetorno
                LocArrayFaixa(UBound(LocArrayFaixa)).campo2 = supRetiraRetorno
                LocArrayFaixa(UBound(LocArrayFaixa)).campo3 = supRetiraRetorno
                ' A triple is used only when its structure code matches the employee's structure.
                ' Other triples are read and skipped.
                If Val(LocArrayFaixa(UBound(LocArrayFaixa)).campo1) = snpWork("cdEstruturaSalarial").Value Then
                  LocArrayFaixa(UBound(LocArrayFaixa)).campo6 = snpWork("dsMascara").Value
                  'Localiza o ponto desejado e retira o restante da Mascara
                  locMascaraDesejada = snpWork("dsMascara").Value
                  locIndice = 0
                  ' Estava fixo 2 e qdo ha 3 niveis perdia o ultimo nível
                  For LocLinha = 1 To Len6(locMascaraDesejada)
                    If Mid(locMascaraDesejada, LocLinha, 1) = "." Then
                      locIndice = locIndice + 1
                    End If
                    If locIndice = Val(LocArrayFaixa(UBound(LocArrayFaixa)).campo2) Then
                      Exit For
                    End If
                  Next LocLinha
                  LocArrayFaixa(UBound(LocArrayFaixa)).campo5 = Mid(locMascaraSemTratamento, 1, LocLinha - 1)
                  LocArrayFaixa(UBound(LocArrayFaixa)).campo4 = LocLinha - 1
                  ' Only triples flagged "S" add text. In description mode, the code cut to that
                  ' level is looked up in SalarioFaixa and its description is appended followed by
                  ' "\".
                  If LocArrayFaixa(UBound(LocArrayFaixa)).campo3 = "S" Then
                    If regPosicaoCampo.inImprimeDescricao Then
                      glbSQL = "SELECT * FROM SalarioFaixa"
                      ' The range code cut to the requested number of levels goes through
                      ' supTiraMascara and supDuplicaAspas, and is wrapped in Chr(34) as a text
                      ' value in the SQL. glbParametro is reused here as scratch storage.
                      glbParametro = supRetornaNNiveisMascara(supEditaMascara(snpWork("cdFaixaSalarial").Value, LocArrayFaixa(UBound(LocArrayFaixa)).campo6), Val(LocArrayFaixa(UBound(LocArrayFaixa)).campo2))
                      glbSQL = glbSQL & " WHERE cdEstruturaSalarial =" & snpWork("cdEstruturaSalarial").Value
                      glbSQL = glbSQL & "   AND cdFaixaSalarial =" & Chr(34) & supDuplicaAspas(supTiraMascara(glbParametro, locRetorno)) & Chr(34)

                      'Pesquisa para comparar nas outras faixas
                      If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = SU_OK Then
                        ' Transforma o resultado da pesquisa em um recordset de fechamento somente leitura
                        If Not glbSnapShot.EOF Then
                          locFaixaSalarialPadrao = locFaixaSalarialPadrao & glbSnapShot("dsFaixaSalarial").Value & "\"
                        End If
                      End If
                      'Fecha o RecordSet que esta aberto para pesquisa
                      glbSnapShot.Close()
                    Else
                      ' A level prefix longer than the field has its dots changed to "@".
                      ' RetiraMascara is then called once per level, up to the level number or
                      ' until LocItemSelect is empty, and the last part taken is used.
                      If Len6(LocArrayFaixa(UBound(LocArrayFaixa)).campo5) > regPosicaoCampo.vlTamanhoCampo Then
                        locNmPadrao = LocArrayFaixa(UBound(LocArrayFaixa)).campo5
                        For locIndice = 1 To Len6(locNmPadrao)
                          If Mid(locNmPadrao, locIndice, 1) = "." Then
                            Mid(locNmPadrao, locIndice, 1) = "@"
                          End If
                        Next locIndice
                        LocItemSelect = locNmPadrao
                        locIndice = 0
                        Do While True
                          locIndice = locIndice + 1
                          locNmPadrao = RetiraMascara()
                          If locIndice = Val(LocArrayFaixa(UBound(LocArrayFaixa)).campo2) Then
                            Exit Do
                          End If
                          If LocItemSelect = "" Then
                            Exit Do
                          End If
                        Loop
                        ' This assignment replaces the accumulated text rather than adding to it.
                        ' The Else path below appends instead.
                        locFaixaSalarialPadrao = locNmPadrao & "\"
                      Else
                        ' A prefix that fits the field is appended as it is, followed by "\".
                        locFaixaSalarialPadrao = locFaixaSalarialPadrao & LocArrayFaixa(UBound(LocArrayFaixa)).campo5 & "\"
                      End If
                    End If
                  End If
                End If
                If glbItemSelect = "" Then
                  Exit Do
                End If
              Loop
            End If
            ' Verifica se deve ser impresso o nome do salário.
            glbSQL = "SELECT * FROM SalarioFaixa"
            ' A second lookup by the employee's full range code follows. When it finds a row, it
            ' assigns locFaixaSalarialPadrao outright, so text built by the level loop is
            ' replaced.
            glbSQL = glbSQL & " WHERE cdEstruturaSalarial =" & snpWork("cdEstruturaSalarial").Value
            glbSQL = glbSQL & "   AND cdFaixaSalarial =" & Chr(34) & supDuplicaAspas(snpWork("cdFaixaSalarial").Value) & Chr(34)

            'Pesquisa para comparar nas outras faixas
            If (supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , , snpWork1) = SU_OK) Then
              ' Transforma o resultado da pesquisa em um recordset de fechamento somente leitura
              If Not snpWork1.EOF Then
                ' Field 1024 prints the short sgFaixaSalarial without a trailing "\". The other
                ' fields end with "\", which is removed at the final write.
                If regPosicaoCampo.nrCampoBoletim = 1024 Then 'Alterado para imprimir o campo Classe Funcional abreviado - Marco/2013
                  locFaixaSalarialPadrao = Trim(snpWork1("sgFaixaSalarial").Value)
                ElseIf regPosicaoCampo.inImprimeDescricao Then
                  ' retirado o ponto da Faixa Salarial em 02-08-2017
                  locFaixaSalarialPadrao = Trim(snpWork1("dsFaixaSalarial").Value) & "\"
                Else
                  locFaixaSalarialPadrao = supEditaMascara(snpWork1("cdFaixaSalarial").Value, snpWork("dsMascara").Value) & "\"
                End If

              End If
            End If
            ' snpWork1 and snpWork are closed here, after both the level loop and the full-code
            ' lookup have used them.
            snpWork1.Close()
          End If
        End If
        snpWork.Close()
        ' Nothing is written when no text was built. Otherwise the last character (the "\") is
        ' dropped unless the field is 1024. For example, "Classe A\" prints as "Classe A", cut to
        ' the field width held by the blank locLinhaAux.
        If Trim(locFaixaSalarialPadrao) <> "" Then
          If regPosicaoCampo.nrCampoBoletim = 1024 Then 'Alterado para imprimir o campo Classe Funcional abreviado - Marco/2013
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locFaixaSalarialPadrao
          Else
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = Mid(locFaixaSalarialPadrao, 1, Len6(locFaixaSalarialPadrao) - 1)
          End If
        End If
      ElseIf regPosicaoCampo.nrCampoBoletim = 68 Or regPosicaoCampo.nrCampoBoletim = 69 Then
        ' Cargo Salário em posição RT 102 C1
        locLinhaAux = LeituraCargoSalarioFaixa(regPosicaoCampo.nrCampoBoletim)
        ' Same helper as the numeric 68/69 case, used when the field is not typed "N".
        Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
      ElseIf regPosicaoCampo.nrCampoBoletim = 112 Then
        'Endereço Residencial do Funcionário em RT102 C2
        Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = LocEndereco
      ElseIf regPosicaoCampo.nrCampoBoletim = 114 Then
        'Bairro em Residencial do Funcionário RT102 C4
        Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = LocBairro
      ElseIf regPosicaoCampo.nrCampoBoletim = 115 Then
        'UF Residencial do Funcionário em RT102 C5
        Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locUF
      ElseIf regPosicaoCampo.nrCampoBoletim = 217 Or regPosicaoCampo.nrCampoBoletim = 218 Or regPosicaoCampo.nrCampoBoletim = 219 Or regPosicaoCampo.nrCampoBoletim = 220 Or regPosicaoCampo.nrCampoBoletim = 259 Or regPosicaoCampo.nrCampoBoletim = 260 Then
        'Palavras Você é um... RT 102 C11-E
        'Palavras Naturalidade - 12/09/2012
        If regPosicaoCampo.nrCampoBoletim = 217 Or regPosicaoCampo.nrCampoBoletim = 259 Then
          ' Only fields 217 and 259 call FrenteVersoChecaMensagem. Fields 218, 219, 220 and 260
          ' print whatever the message variables already hold, so their output depends on earlier
          ' calls having filled them.
          FrenteVersoChecaMensagem()
          Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locPrimeiraMensagem
          ' Each message field leaves as soon as it is written, so the checks that follow are
          ' skipped.
          Exit Sub
        End If
        If regPosicaoCampo.nrCampoBoletim = 218 Then
          Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locSegundaMensagem
          Exit Sub
        End If
        If regPosicaoCampo.nrCampoBoletim = 219 Then
          Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locTerceiraMensagem
          Exit Sub
        End If
        If regPosicaoCampo.nrCampoBoletim = 220 Then
          'Enviado para o módulo IRLeão
          Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locQuartaMensagem
          Exit Sub
        End If
        If regPosicaoCampo.nrCampoBoletim = 260 Then
          Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locSegundaMensagem
          Exit Sub
        End If
      ElseIf regPosicaoCampo.nrCampoBoletim = 194 Or regPosicaoCampo.nrCampoBoletim = 211 Then
        'Por extenso a verba específica. O valor é passado por parâmetro para a rotina TrataExtenso
        'O resultado é guardado nas variáveis locPrimeiroExtenso e locSegundoExtenso
        locItemVerba = FrenteVersoVerificaVerbaEspecifica()

        ' The value goes through Str6 and back through Val. Str writes a period as decimal
        ' separator and Val reads only a period, so the number reaches TrataExtenso without
        ' depending on the locale.
        locTamanho = regPosicaoCampo.vlTamanhoCampo
        locConteudoCampo = Str6(locItemVerba)

        TrataExtenso(Val(locConteudoCampo))
        'Se for o primeiro RT, imprime o primeiro extenso
        If regPosicaoCampo.nrCampoBoletim = 194 Then
          ' TrataExtenso fills locPrimeiroExtenso and locSegundoExtenso. Field 194 prints the
          ' first part and field 211 the second, trimmed and cut to the field width.
          Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = Trim(locPrimeiroExtenso)
        Else
          'Se for o segundo, imprime o segundo extenso
          Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = Trim(locSegundoExtenso)
        End If
      ElseIf regPosicaoCampo.nrCampoBoletim = 206 Then 'Data de admissão em RT 99-A, com mês e ano
        ' A width of 8 keeps characters 4 to 10 of dd/mm/yyyy. For example, 05/03/2010 prints as
        ' "03/2010".
        If regPosicaoCampo.vlTamanhoCampo = 8 Then 'Mostra a data de Admissão com o mês abreviado
          locLinhaAux = IIf(Not IsNull(snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value), snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value, "")
          locConteudoCampo = Mid(Format6(locLinhaAux, "dd/mm/yyyy"), 4, 7)
          Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = locConteudoCampo
        ElseIf regPosicaoCampo.vlTamanhoCampo = 14 Then
          'Mostra a data de admissão por extenso
          locLinhaAux = IIf(Not IsNull(snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value), snpSelecao(regPosicaoCampo.dsIdentificacaoCampo).Value, "")
          ' Month names sit in fixed 9-character slots. March starts at (3-1)*9+1 = 19, giving
          ' "Março    ", trimmed to "Março", so the result is "Março/2010". A Null admission date
          ' reaches CDate as "" and raises an error, which goes to the error handler.
          locConteudoCampo = RTrim(Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", ((Month(CDate(locLinhaAux)) - 1) * 9) + 1, 9)) & "/" & Year(CDate(locLinhaAux))
          Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = locConteudoCampo
        End If
      ElseIf regPosicaoCampo.nrCampoBoletim = 195 Then
        'Mostra o dia de admissão RT 99-A
        locConteudoCampo = Mid(Format6(LocDtInicio, "dd/mm/yyyy"), 1, 2)
        ' The day is characters 1 and 2 of LocDtInicio formatted as dd/mm/yyyy.
        Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = locConteudoCampo
      ElseIf regPosicaoCampo.nrCampoBoletim = 196 Then
        'Mostra o mês de admissão RT 99-A
        locConteudoCampo = Mid(Format6(LocDtInicio, "dd/mm/yyyy"), 4, 2)
        ' A field 2 characters wide gets the numeric month. Any other width gets the text from
        ' FunTrataMes.
        If regPosicaoCampo.vlTamanhoCampo = 2 Then
          Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = locConteudoCampo
        Else
          Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = FunTrataMes(locConteudoCampo)
        End If
      ElseIf regPosicaoCampo.nrCampoBoletim = 197 Then
        'Mostra o ano de admissão RT 99-A
        locConteudoCampo = Mid(Format6(LocDtInicio, "dd/mm/yyyy"), 7, 4)
        ' The four-digit year is characters 7 to 10. FunTrataAno receives it together with the
        ' field width.
        Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = FunTrataAno(locConteudoCampo, regPosicaoCampo.vlTamanhoCampo)
        'CBO do Cargo em RT102 C19
      ElseIf regPosicaoCampo.nrCampoBoletim = 102 Then
        ' The CBO of the employee's cargo comes from funBuscaCbo, which is given the description
        ' flag, and is written at its own length.
        locLinhaAux = funBuscaCbo(snpSelecao("cdCargo").Value, regPosicaoCampo.inImprimeDescricao)
        Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
        'Percentual de Adiantamento/Férias RT 102 C13
      ElseIf regPosicaoCampo.nrCampoBoletim = 121 Then
        If regPosicaoCampo.cdVerbaEspecifica <> 0 Then
          locItemArray = FrenteVersoVerificaVerbaEspecifica()
          ' A numeric value is formatted with two decimals, so 12.5 becomes "12.50". It is then
          ' right-aligned with the same save-and-restore of vlTamanhoCampo used for the numeric
          ' verba fields.
          If IsNumeric6(locItemArray) Then locItemArray = Format6(locItemArray, "0.00")
          If (regPosicaoCampo.vlTamanhoCampo - Len6(locItemArray)) > 0 Then
            glbParametro = regPosicaoCampo.vlTamanhoCampo
            If regPosicaoCampo.vlTamanhoCampo < Len6(locItemArray) Then
              regPosicaoCampo.vlTamanhoCampo = Len6(locItemArray)
            End If
            locLinhaAux = String6(regPosicaoCampo.vlTamanhoCampo - Len6(locItemArray), " ") & locItemArray
            regPosicaoCampo.vlTamanhoCampo = glbParametro
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
          Else
            locLinhaAux = locItemArray
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
          End If
        Else
          If FrenteVersoImprimeTipoVerba Then
            FrenteVersoTrataRepeticoes()
          End If
        End If
        'Locação do funcionário RT 102 C28
      ElseIf regPosicaoCampo.nrCampoBoletim = 201 Or regPosicaoCampo.nrCampoBoletim = 1023 Then
        ' Field 1023 reads cdLocalCCheque and field 201 reads cdLocal. Apart from that column,
        ' both paths pick the text in the same way.
        If regPosicaoCampo.nrCampoBoletim = 1023 Then
          locConteudoCampo = BuscaLotacaoOriginal("cdLocalCCheque")
          If regPosicaoCampo.inImprimeDescricao = -1 And regPosicaoCampo.nrChaveEstrangeira <> 0 Then
            'Se for para buscar a descrição nas tabelas de Lotação
            If regPosicaoCampo.cdVerbaEspecifica > 0 Then
              ' In description mode the source is chosen in order: a fixed verba above 0 goes to
              ' BuscaLotacao; an organogram above 100 queries Lotacao in
              ' glbcdOrganogramaPrincipal; anything else uses the foreign-key lookup.
              locRetorno = BuscaLotacao(locConteudoCampo, regPosicaoCampo.cdVerbaEspecifica, "nmLotacao", TabPosicaoCampoFrente(x).inImprimeDescricao)
            ElseIf dadosSelecaoFuncionario.cdOrganograma > 100 Then
              glbSQL = "SELECT * FROM Lotacao WHERE cdOrganograma = " & glbcdOrganogramaPrincipal
              glbSQL = glbSQL & " AND cdLocal = " & snpSelecao("cdLocalCCheque").Value
              If (supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = SU_OK) Then
                If Not glbSnapShot.EOF Then
                  locRetorno = glbSnapShot("nmLotacao").Value
                End If
              End If
              'Fecha o RecordSet que esta aberto para pesquisa
              glbSnapShot.Close()
            Else
              locRetorno = FrenteVersoVerificaChaveEstrangeira(locConteudoCampo)
            End If
            Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = IIf(locRetorno <> " ", locRetorno, locItemVerba)
          Else
            ' Without the description-plus-key setting, the BuscaLotacao result is written at its
            ' own length.
            locLinhaAux = BuscaLotacao(locConteudoCampo, regPosicaoCampo.cdVerbaEspecifica, "nmLotacao", regPosicaoCampo.inImprimeDescricao)
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
          End If
        Else
          locConteudoCampo = BuscaLotacaoOriginal("cdLocal")
          If regPosicaoCampo.inImprimeDescricao = -1 And regPosicaoCampo.nrChaveEstrangeira <> 0 Then
            'Se for para buscar a descrição nas tabelas de Lotação
            If regPosicaoCampo.cdVerbaEspecifica > 0 Then
              locRetorno = BuscaLotacao(locConteudoCampo, regPosicaoCampo.cdVerbaEspecifica, "nmLotacao", regPosicaoCampo.inImprimeDescricao)
            ElseIf dadosSelecaoFuncionario.cdOrganograma > 100 Then
              glbSQL = "SELECT * FROM Lotacao WHERE cdOrganograma = " & glbcdOrganogramaPrincipal
              glbSQL = glbSQL & " AND cdLocal = " & snpSelecao("cdlocal").Value
              If (supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = SU_OK) Then
                If Not glbSnapShot.EOF Then
                  locRetorno = glbSnapShot("nmLotacao").Value
                End If
              End If
              'Fecha o RecordSet que esta aberto para pesquisa
              glbSnapShot.Close()
            Else
              locRetorno = FrenteVersoVerificaChaveEstrangeira(locConteudoCampo)
            End If
            Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = IIf(locRetorno <> " ", locRetorno, locItemVerba)

          Else
            '... ISSO NAO É CHAVE !!!!!  buscaLotacao é um Case que retorna nmLotação a partir de um cdlocal
            locLinhaAux = BuscaLotacao(locConteudoCampo, regPosicaoCampo.cdVerbaEspecifica, "nmLotacao", regPosicaoCampo.inImprimeDescricao)
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
          End If
        End If
        'Fim da Locação do funcionário em RT 102 C28
        'Mostra o tipo de conta corrente para pagamento por depósito RT 102 C36
      ElseIf regPosicaoCampo.nrCampoBoletim = 1007 Then
        ' Field 1007 looks up dsTipoContaCorrente for the employee's cdTipoContaCorrente through
        ' BuscaDescricao.
        locLinhaAux = BuscaDescricao("TipoContaCorrente", snpSelecao("cdTipoContaCorrente").Value, "cdTipoContaCorrente", "dsTipoContaCorrente", "")
        Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
      Else
        'Se o nome da tabela for diferente de Empresa,
        '    busca na tabela Funcionario
        If regPosicaoCampo.nmTabela = "Empresa" Then
          ' For a Null column, locLinhaAux is empty, so the Mid write replaces zero characters and
          ' the print line keeps what it already had.
          If IsNull(snpEmpresa(Mid(regPosicaoCampo.dsIdentificacaoCampo, IIf(InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") <= 0, 1, InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") + 1))).Value) Then
            locLinhaAux = ""
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
          Else
            locLinhaAux = snpEmpresa(Mid(regPosicaoCampo.dsIdentificacaoCampo, IIf(InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") <= 0, 1, InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") + 1))).Value
            locRetorno = FrenteVersoVerificaChaveEstrangeira(locConteudoCampo)
            ' A single space from FrenteVersoVerificaChaveEstrangeira means no description was
            ' found, and the raw column value is printed instead, cut to the field width.
            Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = IIf(locRetorno <> " ", locRetorno, locLinhaAux)
          End If
        Else
          ' Same rules as the Empresa case above, but the column is read from the employee
          ' selection.
          If IsNull(snpSelecao(Mid(regPosicaoCampo.dsIdentificacaoCampo, IIf(InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") <= 0, 1, InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") + 1))).Value) Then
            locLinhaAux = ""
            Mid(locLinhaImpressao, locInicioCampo, Len6(locLinhaAux)) = locLinhaAux
          Else
            locLinhaAux = snpSelecao(Mid(regPosicaoCampo.dsIdentificacaoCampo, IIf(InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") <= 0, 1, InStr(regPosicaoCampo.dsIdentificacaoCampo, ".") + 1))).Value
            locRetorno = FrenteVersoVerificaChaveEstrangeira(locConteudoCampo)
            Mid(locLinhaImpressao, locInicioCampo, regPosicaoCampo.vlTamanhoCampo) = IIf(locRetorno <> " ", locRetorno, locLinhaAux)
          End If
        End If
      End If
    End If
    ' Normal exit, which keeps control from falling into the error handler below.
    Exit Sub
trata_erroFrente:
    ' The default mouse pointer is restored before any message can appear.
    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    ' When supVerificaErro returns SU_OK, Resume runs the failing statement again. SU_ERRO_GERAL
    ' clears the form and leaves. Any other result falls through to the report below.
    Select Case supVerificaErro(Err)
      Case SU_OK
        'Se não tiver erro, então retorna
        Resume
      Case SU_ERRO_GERAL
        'Retorna para a origem com erro
        supLimpaForm(Form)
        Exit Sub
    End Select
    ' Fields 9006, 9007 and 9009 get fixed labels because they are not read from a named column.
    ' Every other field is labelled with dsIdentificacaoCampo.
    Select Case regPosicaoCampo.nrCampoBoletim
      Case 9006
        glbParametro = "Número Sequencial"
      Case 9007
        glbParametro = "Recuo"
      Case 9009
        glbParametro = "Proventos/Vantagens"
      Case Else
        glbParametro = regPosicaoCampo.dsIdentificacaoCampo
    End Select
    ' The message shows the field label and its configured width, as a critical message box.
    supSMsgBox("Campo: " & glbParametro & "    Tamanho = " & regPosicaoCampo.vlTamanhoCampo, vbCritical)
    ' Resume Next continues after the failing statement, so this field's span keeps whatever had
    ' already been written and the rest of the routine runs.
    Resume Next

  End Sub

End Class
